Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNetDisplayChannel

#Region "Get Datarow Properties and Methods"

    ''' <summary>
    ''' Retrieve a single row of data from the "NetDisplayChannel" table.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrNetDisplayChannel
        Dim drRow As clsDrNetDisplayChannel = Nothing ' The row being retrieved.
        Try
            Dim strSQL As String ' The SQL used to get the row.
            ' This column list is repeated in every query in this class and has to stay in
            ' step with the typed table.
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID"
            ' The transaction must be supplied whenever the connection has a pending local
            ' transaction, or execution throws. Pass Nothing when there is none.
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' After 15 seconds Fill throws a SqlException, which the handler below wraps.
                myCommand.CommandTimeout = 15
                ' Add the parameters.
                myCommand.Parameters.AddWithValue("@ID", intID)
                ' Create the data set and add the table to it.
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    Using dtNetDisplayChannel As New clsDtNetDisplayChannel
                        ' Fill opens a closed connection and closes it again afterwards. A
                        ' connection that is already open is left open.
                        daNetDisplayChannel.Fill(dtNetDisplayChannel)
                        ' An ID with no matching row leaves drRow as Nothing.
                        If dtNetDisplayChannel.Rows.Count > 0 Then
                            ' The cast relies on the table producing rows of type
                            ' clsDrNetDisplayChannel.
                            drRow = CType(dtNetDisplayChannel.Rows(0), clsDrNetDisplayChannel)
                        End If
                    End Using ' dtNetDisplayChannel
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            ' This handler sits before the general one so that a thread abort passes through
            ' unwrapped rather than turning into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every failure, including timeouts and a failed cast, reaches callers as an
            ' ApplicationException. The original exception is kept as InnerException, and the
            ' message prefix names the method.
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        ' Callers must allow for Nothing when no row has the given ID.
        Return drRow
    End Function

#End Region ' Get Datarow Properties and Methods

#Region "Get DataTable Properties and Methods"

    ''' <summary>
    ''' Rejects an ORDER BY clause that holds anything other than column names, sort directions and commas.
    ''' </summary>
    Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
        ' Nothing skips the check. The empty string passes (the callers then leave the ORDER BY
        ' out), and so does a comma-separated list of column names, each optionally followed by
        ' ASC or DESC. "[Name] DESC, [ID]" passes, while any semicolon, quote, dash, parenthesis
        ' or extra word fails.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase) Then
            ' Inside the callers' Try blocks this is rethrown as an ApplicationException, with
            ' this ArgumentException as InnerException.
            Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub

    ''' <summary>
    ''' Retrieve all rows from the "NetDisplayChannel" table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Try
            Dim strSQL As String ' The SQL used to get the rows.
            ' Every row is returned, with no defined order.
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    ' If Fill throws, the catch rethrows, so an unfilled table is never
                    ' returned.
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve all rows from the "NetDisplayChannel" table, sorted.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Try
            CheckOrderByClause(strOrderBy)
            Dim strSQL As String ' The SQL used to get the rows.
            ' The sort text is concatenated rather than parameterised, which is why
            ' CheckOrderByClause runs first.
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            If Trim(strOrderBy) <> "" Then strSQL &= " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the rows from the "NetDisplayChannel" table that match all of the parameters.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Dim lstWhere As List(Of String) ' The conditions of the WHERE clause.
        Dim strSQL As String ' The SQL used to get the rows.
        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            For Each spParam As SqlParameter In aspParams
                ' The same name serves as both the placeholder and the column name, so it is
                ' checked before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name is the parameter name with its '@' removed, so "@Name"
                ' becomes "[Name] = @Name". Each parameter name must therefore match a column
                ' of the table. Trim also strips any trailing '@'.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause and every row is returned. With
            ' several, all conditions must hold.
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                ' A SqlParameter can belong to only one parameter collection, so the objects
                ' passed in stay tied to this command. Create new parameter objects for each
                ' call.
                myCommand.Parameters.AddRange(aspParams)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the rows from the "NetDisplayChannel" table that match all of the parameters, sorted.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Dim lstWhere As List(Of String) ' The conditions of the WHERE clause.
        Dim strSQL As String ' The SQL used to get the rows.
        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The same column-from-parameter-name rule applies here: "@Name" becomes
                ' "[Name] = @Name".
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' The order text is checked only after the WHERE clause is built. A rejected
            ' clause still leaves the command unbuilt and unrun.
            CheckOrderByClause(strOrderBy)
            ' Column names cannot be passed as SQL parameters, so the sort text is
            ' concatenated here and relies on the check above.
            If Trim(strOrderBy) <> "" Then strSQL = strSQL & " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the rows from the "NetDisplayChannel" table that match all of the parameters.
    ''' String parameters are matched with LIKE.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Dim lstWhere As List(Of String) ' The conditions of the WHERE clause.
        Dim strSQL As String ' The SQL used to get the rows.
        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value gets LIKE, so the caller supplies any % or _ wildcards.
                ' Without wildcards the match acts as an equality test.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including DBNull, use "=". Under the default
                    ' ANSI_NULLS setting, "= NULL" matches no rows.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                ' The same parameter objects fill both the LIKE and "=" placeholders, and they
                ' remain tied to this command afterwards.
                myCommand.Parameters.AddRange(aspParams)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the rows from the "NetDisplayChannel" table that match all of the parameters, sorted.
    ''' String parameters are matched with LIKE.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Dim lstWhere As List(Of String) ' The conditions of the WHERE clause.
        Dim strSQL As String ' The SQL used to get the rows.
        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    ' String values use LIKE with caller-supplied wildcards, and all other
                    ' values use "=".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            CheckOrderByClause(strOrderBy)
            ' The validated sort text is appended after the WHERE clause, as ORDER BY must
            ' come last.
            If Trim(strOrderBy) <> "" Then strSQL = strSQL & " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the row with the given ID from the "NetDisplayChannel" table as a table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Try
            Dim strSQL As String ' The SQL used to get the rows.
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID"
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                ' Add the parameters.
                myCommand.Parameters.AddWithValue("@ID", intID)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the row with the given ID from the "NetDisplayChannel" table as a table, sorted.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtNetDisplayChannel
        Dim dtNetDisplayChannel As clsDtNetDisplayChannel ' The table being retrieved.
        Try
            ' The check runs before any SQL is built, so a bad clause fails without touching
            ' the database.
            CheckOrderByClause(strOrderBy)
            Dim strSQL As String ' The SQL used to get the rows.
            ' The ORDER BY only affects rows sharing this ID.
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID"
            If Trim(strOrderBy) <> "" Then strSQL &= " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                ' Add the parameters.
                myCommand.Parameters.AddWithValue("@ID", intID)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dtNetDisplayChannel = New clsDtNetDisplayChannel
                    daNetDisplayChannel.Fill(dtNetDisplayChannel)
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dtNetDisplayChannel
    End Function

#End Region ' Get DataTable Properties and Methods

#Region "Get DataSet Properties and Methods"

    ''' <summary>
    ''' Retrieve all rows from the "NetDisplayChannel" table into a data set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNetDisplayChannel
        Dim dsNetDisplayChannel As clsDsNetDisplayChannel ' The data set being retrieved.
        Try
            Dim strSQL As String ' The SQL used to get the rows.
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dsNetDisplayChannel = New clsDsNetDisplayChannel
                    ' Rows go into the data set table named "NetDisplayChannel". If no table
                    ' of that name exists, Fill creates one, so this name must match the data
                    ' set's table.
                    daNetDisplayChannel.Fill(dsNetDisplayChannel, "NetDisplayChannel")
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dsNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve all rows from the "NetDisplayChannel" table into a data set, sorted.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNetDisplayChannel
        Dim dsNetDisplayChannel As clsDsNetDisplayChannel ' The data set being retrieved.
        Try
            ' The sort text is validated before concatenation, as in the table methods.
            CheckOrderByClause(strOrderBy)
            Dim strSQL As String ' The SQL used to get the rows.
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            If Trim(strOrderBy) <> "" Then strSQL &= " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dsNetDisplayChannel = New clsDsNetDisplayChannel
                    daNetDisplayChannel.Fill(dsNetDisplayChannel, "NetDisplayChannel")
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dsNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the rows from the "NetDisplayChannel" table that match all of the parameters into a data set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayChannel
        Dim dsNetDisplayChannel As clsDsNetDisplayChannel ' The data set being retrieved.
        Dim lstWhere As List(Of String) ' The conditions of the WHERE clause.
        Dim strSQL As String ' The SQL used to get the rows.
        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As with the table methods, each parameter name minus '@' must be a column
                ' name, and all conditions are joined with AND.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                ' These parameter objects stay attached to this command's collection, so pass
                ' new ones for each call.
                myCommand.Parameters.AddRange(aspParams)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dsNetDisplayChannel = New clsDsNetDisplayChannel
                    daNetDisplayChannel.Fill(dsNetDisplayChannel, "NetDisplayChannel")
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dsNetDisplayChannel
    End Function

    ''' <summary>
    ''' Retrieve the rows from the "NetDisplayChannel" table that match all of the parameters into a data set, sorted.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayChannel
        Dim dsNetDisplayChannel As clsDsNetDisplayChannel ' The data set being retrieved.
        Dim lstWhere As List(Of String) ' The conditions of the WHERE clause.
        Dim strSQL As String ' The SQL used to get the rows.
        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' The sort check comes after the WHERE clause is built but before anything runs. A
            ' rejected clause surfaces as an ApplicationException.
            CheckOrderByClause(strOrderBy)
            If Trim(strOrderBy) <> "" Then strSQL = strSQL & " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daNetDisplayChannel As New SqlDataAdapter(myCommand)
                    dsNetDisplayChannel = New clsDsNetDisplayChannel
                    daNetDisplayChannel.Fill(dsNetDisplayChannel, "NetDisplayChannel")
                End Using ' daNetDisplayChannel
            End Using ' myCommand
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
        End Try
        Return dsNetDisplayChannel
    End Function

#End Region ' Get DataSet Properties and Methods

End Class ' Class clsDbNetDisplayChannel
