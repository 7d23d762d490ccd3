Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbItemTax

    ''' <summary>
    ''' Fetches the rows that match all given parameters exactly and returns them in a new typed
    ''' data set. It opens its own connection from Settings.RmsConnectionString.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsItemTax

        Dim dsData As clsDsItemTax
        Try
            ' Create conditional list
            Dim lstConditional As New List(Of String)
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The parameter name is also the column name, so "@Code" becomes "[Code] = @Code".
                ' A name that is not an ItemTax column fails at the server. Trim strips every
                ' leading and trailing "@".
                lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Conditions are joined with AND. With no parameters there is no WHERE, and every row
            ' is returned. Two parameters with the same name give a duplicate variable
            ' declaration, which the server rejects.
            If lstConditional.Count > 0 Then strSQL &= " WHERE " & Join(lstConditional.ToArray, " AND ")
            ' Setup DB objects
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                ' This connection belongs to this method. The Using block closes it even when Fill
                ' fails.
                scConn.Open()
                Using scCommand As New SqlCommand(strSQL, scConn)
                    ' The timeout is 15 seconds, half the ADO.NET default of 30. A slow query
                    ' surfaces as the wrapped exception below.
                    scCommand.CommandTimeout = 15
                    ' A SqlParameter can be in only one parameter collection at a time. Each call
                    ' therefore needs parameter objects that are not already attached to another
                    ' command.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' "Create and fill table
                        '   NOTE: If the table has been aliased in the SQL Statement
                        '   then the code below will crash. In this situation you would
                        '   need to manually change the following line to match your implementation."
                        dsData = New clsDsItemTax
                        ' This name must match the typed table in clsDsItemTax. Fill maps rows
                        ' into an existing table of that name and otherwise adds a new untyped
                        ' one.
                        sdaAdapter.Fill(dsData, "ItemTax")
                    End Using
                End Using
                scConn.Close()
            End Using
        Catch ex As ThreadAbortException
            ' Rethrown unchanged so an abort is not wrapped into the ApplicationException below.
            Throw
        Catch ex As Exception
            ' The original exception is kept as the inner exception, so the first cause, such as a
            ' timeout, stays reachable.
            Throw New ApplicationException("clsDbItemTax.GetRecord: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Same as GetRecord, except that string parameters match by pattern.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsItemTax

        Dim dsData As clsDsItemTax
        Try
            ' Create conditional list
            Dim lstConditional As New List(Of String)
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values use LIKE, so the caller supplies any wildcards. For example,
                ' "@Code" set to "A%" matches every code starting with A.
                If TypeOf spParam.Value Is String Then
                    lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values stay an exact match. A DBNull value still uses "=", which
                    ' matches no row while ANSI_NULLS is on.
                    lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstConditional.Count > 0 Then strSQL &= " WHERE " & Join(lstConditional.ToArray, " AND ")
            ' Setup DB objects
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlCommand(strSQL, scConn)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' "Create and fill table
                        '   NOTE: If the table has been aliased in the SQL Statement
                        '   then the code below will crash. In this situation you would
                        '   need to manually change the following line to match your implementation."
                        dsData = New clsDsItemTax
                        sdaAdapter.Fill(dsData, "ItemTax")
                    End Using
                End Using
                scConn.Close()
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetRecord: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrItemTax

        Dim drData As clsDrItemTax = Nothing
        Try
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    Using dtData As New clsDtItemTax
                        ' Fill opens a closed connection and closes it again afterwards. An
                        ' already open connection is left open, so the caller keeps control of its
                        ' state.
                        sdaAdapter.Fill(dtData)
                        ' Only the first row is kept. There is no ORDER BY, so when several rows
                        ' match, which one comes first is not defined. With no match the result
                        ' stays Nothing.
                        If dtData.Rows.Count > 0 Then
                            drData = DirectCast(dtData.Rows(0), clsDrItemTax)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Returns the first row that matches all parameters exactly, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrItemTax

        Dim drData As clsDrItemTax = Nothing
        Try
            ' Create conditional list
            Dim lstConditional As New List(Of String)
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstConditional.Count > 0 Then strSQL &= " WHERE " & Join(lstConditional.ToArray, " AND ")
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    Using dtData As New clsDtItemTax
                        sdaAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            drData = DirectCast(dtData.Rows(0), clsDrItemTax)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Returns the first row that matches all parameters, with strings matched by pattern, or
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrItemTax

        Dim drData As clsDrItemTax = Nothing
        Try
            ' Create conditional list
            Dim lstConditional As New List(Of String)
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstConditional.Count > 0 Then strSQL &= " WHERE " & Join(lstConditional.ToArray, " AND ")
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    Using dtData As New clsDtItemTax
                        sdaAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            drData = DirectCast(dtData.Rows(0), clsDrItemTax)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Returns the row with the given ID, or Nothing when none exists.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrItemTax

        Dim drData As clsDrItemTax = Nothing
        Try
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID"
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue takes its type from the Integer, so the ID is sent as int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    Using dtData As New clsDtItemTax
                        sdaAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' If several rows share the ID, only the first one returned is kept.
                            drData = DirectCast(dtData.Rows(0), clsDrItemTax)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Returns every row in a new typed table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtItemTax

        Dim dtData As clsDtItemTax
        Try
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    dtData = New clsDtItemTax
                    sdaAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Returns every row, ordered by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtItemTax

        Dim dtData As clsDtItemTax
        Try
            ' Reject sort expressions that could carry extra SQL
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'")) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] ORDER BY " & strOrderBy
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    dtData = New clsDtItemTax
                    sdaAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Returns all rows that match every parameter exactly, in a new typed table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemTax

        Dim dtData As clsDtItemTax
        Try
            ' Create conditional list
            Dim lstConditional As New List(Of String)
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstConditional.Count > 0 Then strSQL &= " WHERE " & Join(lstConditional.ToArray, " AND ")
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    dtData = New clsDtItemTax
                    sdaAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Returns the rows that match every parameter exactly, ordered by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemTax

        Dim dtData As clsDtItemTax
        Try
            ' Create conditional list
            Dim lstConditional As New List(Of String)
            ' Create sql
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstConditional.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstConditional.Count > 0 Then strSQL &= " WHERE " & Join(lstConditional.ToArray, " AND ")
            ' Reject sort expressions that could carry extra SQL
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'")) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' ORDER BY must follow the WHERE clause, so it is appended last.
            strSQL &= " ORDER BY " & strOrderBy
            ' Setup DB objects
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' "Create and fill table
                    '   NOTE: If the table has been aliased in the SQL Statement
                    '   then the code below will crash. In this situation you would
                    '   need to manually change the following line to match your implementation."
                    dtData = New clsDtItemTax
                    sdaAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

End Class
