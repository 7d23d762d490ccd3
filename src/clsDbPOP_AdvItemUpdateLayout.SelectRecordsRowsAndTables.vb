' Reads rows of the POP_AdvItemUpdateLayout table (ID, UserID, LayoutField, LastUpdated,
' DBTimeStamp) into a typed dataset, a typed table or a single typed row. Every method starts from
' the same fixed SELECT text. Some append a WHERE clause built from the names of the SqlParameter
' objects passed in, and some append an ORDER BY that CheckOrderBy has validated. The query then
' runs through a SqlDataAdapter with a 15-second timeout. The GetRecord methods open their own
' connection from the configured RMS connection string, while the GetDataRow and GetDataTable
' methods run on a connection the caller supplies. Any failure other than a thread abort is
' rethrown as an ApplicationException naming the method and table, with the original exception
' kept as the inner exception.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOP_AdvItemUpdateLayout

    '''<summary>
    ''' Returns dataset of POP_AdvItemUpdateLayout records
    '''</summary>
    Friend Shared Function GetRecord( _
    ) As clsDsPOP_AdvItemUpdateLayout
        ' ds is assigned only just before Fill, and every failure path throws. So a value that
        ' reaches the Return is always a created dataset, possibly holding zero rows.
        Dim ds As clsDsPOP_AdvItemUpdateLayout = Nothing

        ' **********************************************************************************
        ' Return typed dataset
        ' **********************************************************************************
        Try
            ' **********************************************************************************
            ' Generate the SQL string.
            ' **********************************************************************************
            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' This method owns the connection, and the enclosing Using disposes and closes it
                ' even when the open, the command or the fill throws.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)

                    ' **********************************************************************************
                    ' Create the DataAdapter and DataSet objects and fill the DataSet
                    ' **********************************************************************************  
                    scCommand.CommandTimeout = 15

                    Using da As New SqlDataAdapter(scCommand)
                        ds = New clsDsPOP_AdvItemUpdateLayout

                        ' The rows go into the dataset table named POP_AdvItemUpdateLayout. With
                        ' no WHERE clause, this is every row in the table.
                        da.Fill(ds, "POP_AdvItemUpdateLayout")
                    End Using
                End Using
                ' The connection is closed while still inside the Using, so it is released before
                ' the dataset is returned.
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so callers see the abort itself rather than an
            ' ApplicationException wrapping it.
            Throw
        Catch ex As Exception
            ' Every other failure, such as an unreachable server, a timeout or a SQL error, is
            ' wrapped with the method and table name in the message. The original is kept as
            ' InnerException, so callers can still inspect the provider error.
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try

        ' **********************************************************************************
        ' Return dataset to the calling function.
        ' **********************************************************************************        
        Return ds
    End Function

    '''<summary>
    ''' Returns dataset of POP_AdvItemUpdateLayout Record
    '''</summary>
    Friend Shared Function GetRecord( _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_AdvItemUpdateLayout
        ' This overload filters by equality on each parameter. With an empty parameter array, it
        ' builds the same unfiltered query as the parameterless GetRecord and returns all rows.
        Dim ds As clsDsPOP_AdvItemUpdateLayout = Nothing

        ' **********************************************************************************
        ' Return typed dataset
        ' **********************************************************************************
        Try
            ' **********************************************************************************
            ' Generate the SQL string and append each where field.
            ' **********************************************************************************
            Dim lstWhereFields As New List(Of String)

            ' The column list is fixed, so the typed dataset always receives the same five columns
            ' whatever the filter is.
            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            ' Each parameter's name also serves as the column name. For example, "@UserID"
            ' produces the condition "[UserID] = @UserID", so parameter names must match table
            ' columns exactly.
            For Each sp As SqlParameter In aspParams
                ' Names without a leading @ are refused before any SQL is sent. The exception
                ' thrown here is itself caught below and wrapped again, so the caller sees its
                ' text inside the outer message.
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim strips @ characters from both ends of the name. Only that column part is
                ' placed in brackets in the SQL text, while the value itself travels as a command
                ' parameter.
                lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With no parameters, no WHERE is added at all. This guard stops the text from ending
            ' in a dangling " WHERE ".
            If lstWhereFields.Count > 0 Then
                ' Two parameters, @UserID and @LayoutField, give " WHERE [UserID] = @UserID AND
                ' [LayoutField] = @LayoutField". Every condition must hold for a row to be
                ' returned.
                strSql &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
            End If

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)

                    ' **********************************************************************************
                    ' Add parameters to the command object
                    ' **********************************************************************************
                    scCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached directly to this command.
                    ' ADO.NET rejects a parameter that already belongs to another command's
                    ' collection, so callers should build fresh parameters for each call.
                    scCommand.Parameters.AddRange(aspParams)

                    ' **********************************************************************************
                    ' Create the DataAdapter and DataSet objects and fill the DataSet
                    ' **********************************************************************************       
                    Using da As New SqlDataAdapter(scCommand)
                        ds = New clsDsPOP_AdvItemUpdateLayout

                        da.Fill(ds, "POP_AdvItemUpdateLayout")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try

        ' **********************************************************************************
        ' Return dataset to the calling function.
        ' **********************************************************************************     
        Return ds
    End Function

    '''<summary>
    ''' Returns dataset of POP_AdvItemUpdateLayout Record
    '''</summary>
    Friend Shared Function GetRecordLike( _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_AdvItemUpdateLayout
        ' GetRecordLike differs from GetRecord only in comparing string-valued parameters with
        ' LIKE instead of =.
        Dim ds As clsDsPOP_AdvItemUpdateLayout = Nothing

        ' **********************************************************************************
        ' Return typed dataset
        ' **********************************************************************************
        Try
            ' **********************************************************************************
            ' Generate the SQL string and append each where field.
            ' **********************************************************************************
            Dim lstWhereFields As New List(Of String)

            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The operator is chosen by the runtime type of Value. A String gets LIKE, while
                ' anything else, such as an Integer ID, a Date or DBNull, gets =.
                If TypeOf sp.Value Is String Then
                    ' Any wildcards are supplied inside the value by the caller. For example,
                    ' @LayoutField = "Price%" matches every LayoutField starting with Price, while
                    ' a value without % or _ behaves essentially as an equality test.
                    lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values keep exact matching, because LIKE is only meaningful for
                    ' text comparisons.
                    lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhereFields.Count > 0 Then
                ' Mixed conditions are combined with AND. For example, @UserID = 5 and
                ' @LayoutField = "A%" give " WHERE [UserID] = @UserID AND [LayoutField] LIKE
                ' @LayoutField".
                strSql &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
            End If

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)

                    ' **********************************************************************************
                    ' Add parameters to the command object
                    ' **********************************************************************************
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    ' **********************************************************************************
                    ' Create the DataAdapter and DataSet objects and fill the DataSet
                    ' **********************************************************************************       
                    Using da As New SqlDataAdapter(scCommand)
                        ds = New clsDsPOP_AdvItemUpdateLayout

                        da.Fill(ds, "POP_AdvItemUpdateLayout")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try

        ' **********************************************************************************
        ' Return dataset to the calling function.
        ' **********************************************************************************     
        Return ds
    End Function
    ''' <summary>
    ''' Runs the unfiltered SELECT on the caller's connection and returns only the first row read,
    ''' or Nothing when the table is empty. No ORDER BY is sent, so which row comes first is decided
    ''' by the server.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection _
    ) As clsDrPOP_AdvItemUpdateLayout
        ' Nothing is the result for an empty table, so callers must test the result before reading
        ' its columns.
        Dim drReturn As clsDrPOP_AdvItemUpdateLayout = Nothing
        Try   ' Generate the SQL string.
            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            ' Connection and Command Objects
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' Create the DataAdapter and DataSet objects and fill the DataSet
                scCommand.CommandTimeout = 15

                ' The adapter uses the caller's connection as given. Fill opens it if it is closed
                ' and closes it again afterwards, while an already open connection is left open,
                ' so the caller controls its lifetime.
                Using da As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtPOP_AdvItemUpdateLayout

                        ' The typed table receives every matching row, but only the first is kept.
                        ' The cast works because the typed table creates rows of the typed row
                        ' class.
                        da.Fill(dt)

                        ' Return dataset to the calling function.
                        If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrPOP_AdvItemUpdateLayout)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Only failures are reported here. An empty result is not an error and simply yields
            ' Nothing.
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function


    ''' <summary>
    ''' Returns the first row that satisfies every equality condition, or Nothing when none does.
    ''' With no parameters, it behaves like the single-argument GetDataRow.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrPOP_AdvItemUpdateLayout
        Dim drReturn As clsDrPOP_AdvItemUpdateLayout = Nothing
        Try
            ' Generate the SQL string and append each where field.
            Dim lstWhereFields As New List(Of String)

            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Each condition is built the same way as in GetRecord, so "@ID" turns into "[ID]
                ' = @ID".
                lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhereFields.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
            End If

            ' Connection and Command Objects
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' Add parameters to the command object
                scCommand.CommandTimeout = 15
                ' Parameters are attached to a command on the caller's connection. Because ADO.NET
                ' rejects a parameter held by another command's collection, reusing a parameter
                ' from an earlier call can fail here.
                scCommand.Parameters.AddRange(aspParams)

                ' Create the DataAdapter and DataSet objects and fill the DataSet
                Using da As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtPOP_AdvItemUpdateLayout
                        ' When several rows match, the first one read is returned and the rest are
                        ' discarded.
                        da.Fill(dt)

                        ' Return dataset to the calling function.
                        If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrPOP_AdvItemUpdateLayout)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function


    ''' <summary>
    ''' Works like the parameterised GetDataRow, but string values are matched with LIKE. A wildcard
    ''' pattern can therefore match many rows, of which only the first one read is returned.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrPOP_AdvItemUpdateLayout
        Dim drReturn As clsDrPOP_AdvItemUpdateLayout = Nothing
        Try
            ' Generate the SQL string and append each where field.
            Dim lstWhereFields As New List(Of String)

            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' As in GetRecordLike, only String values switch to LIKE. Numbers, dates and
                ' DBNull keep =.
                If TypeOf sp.Value Is String Then
                    lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhereFields.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
            End If

            ' Connection and Command Objects
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' Add parameters to the command object
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Create the DataAdapter and DataSet objects and fill the DataSet
                Using da As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtPOP_AdvItemUpdateLayout
                        ' The same first-row rule as GetDataRow applies, so a broad pattern such
                        ' as "%" returns an arbitrary matching row.
                        da.Fill(dt)

                        ' Return dataset to the calling function.
                        If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrPOP_AdvItemUpdateLayout)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Returns every row of the table as a new typed table read over the caller's connection. The
    ''' caller owns the returned table.
    ''' </summary>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection _
    ) As clsDtPOP_AdvItemUpdateLayout
        Try
            ' **********************************************************************************
            ' Generate the SQL string.
            ' **********************************************************************************
            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' **********************************************************************************
                ' Create the DataAdapter and DataSet objects and fill the DataSet
                ' **********************************************************************************  
                scCommand.CommandTimeout = 15

                Using da As New SqlDataAdapter(scCommand)
                    ' dt is deliberately not in a Using block because it is handed back to the
                    ' caller. The adapter and command are disposed as the Return leaves their
                    ' Using blocks.
                    Dim dt As New clsDtPOP_AdvItemUpdateLayout

                    ' Fill manages the connection state in the same way as in GetDataRow, opening
                    ' and closing it only if it arrived closed.
                    da.Fill(dt)

                    ' **********************************************************************************
                    ' Return dataset to the calling function.
                    ' **********************************************************************************        
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    ''' Checks that a sort expression only names columns of the table, each optionally followed by ASC or DESC.
    '''</summary>
    Private Shared Function CheckOrderBy( _
        ByVal strOrderBy As String _
    ) As String
        ' A Nothing expression is treated as an empty string, which splits into one empty term
        ' that the pattern rejects. As a result, every sort method requires a non-empty sort
        ' expression.
        For Each strTerm As String In If(strOrderBy, "").Split(","c)
            ' Each comma-separated term must be one of the five column names, with brackets
            ' optional, followed by an optional ASC or DESC in any case. For example, "LastUpdated
            ' DESC, [ID]" passes. "ID," fails on its empty last term, and any other word or symbol
            ' also fails.
            If Not Regex.IsMatch(strTerm, "^\s*\[?(ID|UserID|LayoutField|LastUpdated|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
                ' The message repeats the whole expression rather than the single failing term.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
        Next
        ' The expression comes back unchanged, so the validated text is spliced as written into
        ' the ORDER BY clause.
        Return strOrderBy
    End Function

    '''<summary>
    ''' optional sorting and filtering, etc.
    '''</summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection _
    ) As clsDtPOP_AdvItemUpdateLayout
        ' CheckOrderBy runs inside the Try block. An invalid, empty or Nothing sort expression
        ' therefore reaches the caller as an ApplicationException that wraps the one CheckOrderBy
        ' threw.
        Try
            ' **********************************************************************************
            ' Generate the SQL string.
            ' **********************************************************************************
            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout] ORDER BY " & CheckOrderBy(strOrderBy)

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' **********************************************************************************
                ' Create the DataAdapter and DataSet objects and fill the DataSet
                ' **********************************************************************************  
                scCommand.CommandTimeout = 15

                Using da As New SqlDataAdapter(scCommand)
                    ' The returned table keeps the server's ORDER BY sequence, because Fill adds
                    ' rows in the order they are read.
                    Dim dt As New clsDtPOP_AdvItemUpdateLayout

                    da.Fill(dt)

                    ' **********************************************************************************
                    ' Return dataset to the calling function.
                    ' **********************************************************************************        
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    ''' Returns filtered records.
    '''</summary>	
    ''' <returns>
    ''' A POP_AdvItemUpdateLayoutDataTable object filled with the results of the query.
    ''' </returns>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtPOP_AdvItemUpdateLayout
        ' Returns all rows meeting every equality condition, and the whole table when no
        ' parameters are given. Each parameter name must start with @ and name a column.
        Try
            ' **********************************************************************************
            ' Generate the SQL string and append each where field.
            ' **********************************************************************************
            Dim lstWhereFields As New List(Of String)

            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The value never appears in the SQL text. Only the bracketed column name and the
                ' parameter placeholder are written.
                lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhereFields.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
            End If

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' **********************************************************************************
                ' Add parameters to the command object
                ' **********************************************************************************
                scCommand.CommandTimeout = 15
                ' The command's parameter collection now holds the caller's parameter objects, so
                ' the names used in the WHERE text resolve to their values at execution.
                scCommand.Parameters.AddRange(aspParams)

                ' **********************************************************************************
                ' Create the DataAdapter and DataSet objects and fill the DataSet
                ' **********************************************************************************       
                Using da As New SqlDataAdapter(scCommand)
                    Dim dt As New clsDtPOP_AdvItemUpdateLayout

                    ' No ORDER BY is sent here, so row order is whatever the server returns. Use
                    ' GetDataTableSort when order matters.
                    da.Fill(dt)

                    ' **********************************************************************************
                    ' Return dataset to the calling function.
                    ' **********************************************************************************     
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    ''' optional sorting and filtering, etc.
    '''</summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtPOP_AdvItemUpdateLayout
        ' Combines the equality filter of GetDataTable with a validated sort. With no parameters,
        ' it sorts the whole table.
        Try
            ' **********************************************************************************
            ' Generate the SQL string and append each where field.
            ' **********************************************************************************
            Dim lstWhereFields As New List(Of String)

            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Filter conditions use = only, even for strings. LIKE matching exists only in the
                ' Like variants.
                lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhereFields.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
            End If
            ' ORDER BY has to follow the WHERE clause, so it is appended last. For example,
            ' @UserID with "LastUpdated DESC" gives "... WHERE [UserID] = @UserID ORDER BY
            ' LastUpdated DESC".
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' **********************************************************************************
                ' Add parameters to the command object
                ' **********************************************************************************
                scCommand.CommandTimeout = 15
                ' The sort text is validated SQL, not a parameter. Only the WHERE values are bound
                ' through this collection.
                scCommand.Parameters.AddRange(aspParams)

                ' **********************************************************************************
                ' Create the DataAdapter and DataSet objects and fill the DataSet
                ' **********************************************************************************       
                Using da As New SqlDataAdapter(scCommand)
                    Dim dt As New clsDtPOP_AdvItemUpdateLayout

                    da.Fill(dt)

                    ' **********************************************************************************
                    ' Return dataset to the calling function.
                    ' **********************************************************************************     
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    ''' Returns filtered records.
    '''</summary>	
    ''' <returns>
    ''' A POP_AdvItemUpdateLayoutDataTable object filled with the results of the query.
    ''' </returns>
    Friend Shared Function GetDataTableLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtPOP_AdvItemUpdateLayout
        ' Returns every row meeting all conditions, with string values compared by LIKE and other
        ' values by =. This is the multi-row counterpart of GetDataRowLike.
        Try
            ' **********************************************************************************
            ' Generate the SQL string and append each where field.
            ' **********************************************************************************
            Dim lstWhereFields As New List(Of String)

            Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The type check looks at Value as supplied, so a number passed as a String, such
                ' as "5", is compared with LIKE rather than =.
                If TypeOf sp.Value Is String Then
                    lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhereFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhereFields.Count > 0 Then
                ' All conditions are combined with AND, so each LIKE pattern narrows the result
                ' further rather than widening it.
                strSql &= " WHERE " & Join(lstWhereFields.ToArray(), " AND ")
            End If

            ' **********************************************************************************
            ' Connection and Command Objects
            ' **********************************************************************************
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' **********************************************************************************
                ' Add parameters to the command object
                ' **********************************************************************************
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' **********************************************************************************
                ' Create the DataAdapter and DataSet objects and fill the DataSet
                ' **********************************************************************************       
                Using da As New SqlDataAdapter(scCommand)
                    Dim dt As New clsDtPOP_AdvItemUpdateLayout

                    ' Every row matching the patterns is kept, unlike GetDataRowLike, which keeps
                    ' only the first.
                    da.Fill(dt)

                    ' **********************************************************************************
                    ' Return dataset to the calling function.
                    ' **********************************************************************************     
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Function

End Class
