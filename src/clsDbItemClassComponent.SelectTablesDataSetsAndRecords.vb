' Reads rows of the ItemClassComponent table through ADO.NET, each shared function running one
' SELECT of the same ten columns and returning the rows in a new clsDsItemClassComponent set or,
' for GetDataTableSort, a clsDtItemClassComponent table. The functions differ only in the filter
' and ordering they build: a single ID, caller-supplied SqlParameters turned into equality or LIKE
' conditions joined with AND, or no filter, with an ORDER BY taken from caller text in the Sort
' variants. Each call opens and disposes its own connection from Settings.RmsConnectionString, so
' the functions share no state and need no particular call order. Any failure except a thread
' abort comes back as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemClassComponent

    ''' <summary>
    ''' Returns the rows whose ID equals intID, ordered by strOrderBy. That text goes verbatim after
    ''' ORDER BY, for example "[ItemID] DESC". An empty string leaves "ORDER BY" with nothing after
    ''' it, which fails at Fill and comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtItemClassComponent
        Try
            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent] " & _
              "WHERE [ID] = @ID " & _
              "ORDER BY " & strOrderBy

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before Fill. Fill leaves a connection that is already
                ' open as it found it instead of opening and closing it itself, and the Using
                ' block still disposes it on every exit path.
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    ' Fifteen seconds is half the SqlCommand default of 30. A query that runs
                    ' longer raises a SqlException, which the catch below wraps.
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddWithValue("@ID", intID)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        ' The function name serves as the return variable. It is assigned before
                        ' Fill, so if Fill throws, the catch raises an exception in place of
                        ' returning, and the caller never receives a partly filled table.
                        GetDataTableSort = New clsDtItemClassComponent
                        ' This Fill overload loads the rows straight into the returned table. When
                        ' no row matches, the table is returned empty, not Nothing.
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is never wrapped in an
            ' ApplicationException, and Throw without an argument keeps its stack trace.
            Throw
        Catch ex As Exception
            ' Connection, syntax, timeout and other errors are wrapped here. The original
            ' exception is kept as InnerException, so SqlException details such as the error
            ' number stay reachable.
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole table with no WHERE and no ORDER BY, so row order is whatever SQL Server
    ''' returns. A call with no arguments binds to this overload, not to the ParamArray one.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsItemClassComponent
        Try
            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent]"

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSet = New clsDsItemClassComponent()
                        ' The source table name maps the rows into the table called
                        ' ItemClassComponent inside the set, and Fill adds that table if the set
                        ' has none by that name. Every set-returning function here uses the same
                        ' name, so callers look rows up under it.
                        da.Fill(GetDataSet, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same query as the parameterless GetDataSet with an ordering added. With no WHERE, ORDER BY
    ''' follows FROM directly, and strOrderBy is inserted as raw text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsItemClassComponent
        Try
            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent] " & _
              "ORDER BY " & strOrderBy

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSetSort = New clsDsItemClassComponent()
                        da.Fill(GetDataSetSort, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
        Try
            'Create the List<string> that will keep all the where clauses
            Dim lstWhereClauses As New List(Of String)

            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent]"

            'Check to see if the method was called with any parameters
            For Each spParam As SqlParameter In aspParams
                ' The throw sits inside Try, so the general catch wraps it again. The caller sees
                ' "clsDbItemClassComponent.GetDataSet: Error retrieving data from table
                ' "ItemClassComponent": Parameter name missing leading '@'. Parameter: ItemID". A
                ' Nothing element fails on ParameterName and is wrapped the same way.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips '@' from both ends to get the column name, so "@ItemID" becomes
                ' "[ItemID] = @ItemID". The name goes into the SQL text as is, so it must be a
                ' real column of the table, or SQL Server reports an invalid column name when Fill
                ' runs.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Append the WHERE clause
            If lstWhereClauses.Count > 0 Then strSqlString &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddRange(aspParams)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSet = New clsDsItemClassComponent()
                        da.Fill(GetDataSet, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the parameter equality filter with an ordering. Calling it with only strOrderBy
    ''' returns the whole table sorted, the same as the single-argument GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
        Try
            'Create the List<string> that will keep all the where clauses
            Dim lstWhereClauses As New List(Of String)

            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent]"

            'Check to see if the method was called with any parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Append the WHERE clause
            If lstWhereClauses.Count > 0 Then strSqlString &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'Append the ORDER BY statement
            strSqlString &= " ORDER BY " & strOrderBy
            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddRange(aspParams)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSetSort = New clsDsItemClassComponent()
                        da.Fill(GetDataSetSort, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like the ParamArray GetDataSet, except that string values are compared with LIKE. The caller
    ''' supplies any wildcards inside the value, for example "%red%".
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
        Try
            'Create the List<string> that will keep all the where clauses
            Dim lstWhereClauses As New List(Of String)

            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent]"

            'Check to see if the method was called with any parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice rests on the runtime type of Value. A System.String gets LIKE.
                ' Numbers, dates, Nothing, DBNull and SqlString values get "=". @Detail1 = "%red%"
                ' with @ItemID = 5 gives "[Detail1] LIKE @Detail1 AND [ItemID] = @ItemID". A
                ' string without % or _ matches only the whole value.
                If TypeOf spParam.Value Is String Then
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Append the WHERE clause
            If lstWhereClauses.Count > 0 Then strSqlString &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddRange(aspParams)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSetLike = New clsDsItemClassComponent()
                        da.Fill(GetDataSetLike, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The LIKE filter of GetDataSetLike with an ORDER BY added. The string-versus-other rule for
    ''' choosing LIKE or "=" is the same.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
        Try
            'Create the List<string> that will keep all the where clauses
            Dim lstWhereClauses As New List(Of String)

            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent]"

            'Check to see if the method was called with any parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Append the WHERE clause
            If lstWhereClauses.Count > 0 Then strSqlString &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'Append the ORDER BY statement
            strSqlString &= " ORDER BY " & strOrderBy

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddRange(aspParams)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSetLikeSort = New clsDsItemClassComponent()
                        da.Fill(GetDataSetLikeSort, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID as a set. It runs the same query as GetRecord(intID)
    ''' and produces the same result.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsItemClassComponent
        Try
            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent] " & _
              "WHERE [ID] = @ID"

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddWithValue("@ID", intID)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSet = New clsDsItemClassComponent()
                        da.Fill(GetDataSet, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The set-returning version of GetDataTableSort, with the same ID filter followed by the
    ''' caller's ordering. An Integer second argument binds to this overload, not to the ParamArray
    ''' one.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsItemClassComponent
        Try
            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent] " & _
              "WHERE [ID] = @ID " & _
              "ORDER BY " & strOrderBy

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddWithValue("@ID", intID)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetDataSetSort = New clsDsItemClassComponent()
                        da.Fill(GetDataSetSort, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Despite its name, returns a set that holds every row with the given ID, or no rows when none
    ''' match. Callers check the row count of the ItemClassComponent table instead of testing for
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsItemClassComponent
        Try
            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent] " & _
              "WHERE [ID] = @ID"

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddWithValue("@ID", intID)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetRecord = New clsDsItemClassComponent()
                        da.Fill(GetRecord, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetRecord: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same equality filter as the ParamArray GetDataSet, and its wrapped errors start
    ''' with the GetRecord prefix. Conditions that do not single out one row return every row that
    ''' matches.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
        Try
            'Create the List<string> that will keep all the where clauses
            Dim lstWhereClauses As New List(Of String)

            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent]"

            'Check to see if the method was called with any parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' "@ItemClassID" becomes "[ItemClassID] = @ItemClassID". The column name comes
                ' straight from the parameter name.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Append the WHERE clause
            If lstWhereClauses.Count > 0 Then strSqlString &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddRange(aspParams)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetRecord = New clsDsItemClassComponent()
                        da.Fill(GetRecord, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetRecord: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The LIKE filter of GetDataSetLike under the GetRecord name. String values match with LIKE
    ''' and all other values with "=".
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
        Try
            'Create the List<string> that will keep all the where clauses
            Dim lstWhereClauses As New List(Of String)

            'Create the SQL string
            Dim strSqlString As String = _
              "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], " & _
                  "[LastUpdated], [DBTimeStamp], [Price] " & _
              "FROM [ItemClassComponent]"

            'Check to see if the method was called with any parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A String value such as "bolt%" matches every row whose column starts with
                ' "bolt", so this can return many rows.
                If TypeOf spParam.Value Is String Then
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Append the WHERE clause
            If lstWhereClauses.Count > 0 Then strSqlString &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'Create Connection and Command
            Using oMyConnection As New SqlConnection(Settings.RmsConnectionString)
                oMyConnection.Open()
                Using oMyCommand As New SqlCommand(strSqlString, oMyConnection)
                    oMyCommand.CommandTimeout = 15

                    'Add the parameters
                    oMyCommand.Parameters.AddRange(aspParams)

                    'Create data set
                    Using da As New SqlDataAdapter(oMyCommand)
                        GetRecordLike = New clsDsItemClassComponent()
                        ' Every matching row goes into the ItemClassComponent table of the new
                        ' set. An empty set means no row passed all the conditions.
                        da.Fill(GetRecordLike, "ItemClassComponent")
                    End Using
                End Using
                oMyConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetRecord: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
        End Try
    End Function

End Class
