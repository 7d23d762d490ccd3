' Reads rows of the DimensionAttribute table into the typed clsDtDimensionAttribute table or into
' its clsDrDimensionAttribute rows. Every method selects the same six columns; the overloads
' differ in three ways: how the WHERE clause is built (none, by Id, or one condition per
' SqlParameter using = or, for string values in the Like variants, LIKE), whether an ORDER BY is
' appended after CheckOrderBy, and whether the first row or the whole table is returned. Each call
' opens its own connection from modDeclarations.Settings.RmsConnectionString, fills through a
' SqlDataAdapter with a 15 second timeout, and closes it again, so calls share no connection
' state. Failures other than a thread abort reach the caller as an ApplicationException wrapping
' the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDimensionAttribute

#Region " Select "

    Friend Shared Function [GetDataRow](ByVal ParamArray aspParams() As SqlParameter) As clsDrDimensionAttribute
        Dim drData As clsDrDimensionAttribute = Nothing
        Try
            Dim aryWhereItems As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
            For Each objParam As SqlParameter In aspParams
                ' The check runs inside the Try, so this exception is caught below and rethrown
                ' inside another ApplicationException, with its message placed after the
                ' GetDataRow error text.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Trim removes '@' from both ends of the name for the column, while the untrimmed
                ' name is used as the placeholder, so column and parameter stay paired. A DBNull
                ' value gives "= NULL", which matches no row when ANSI_NULLS is on.
                aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            ' Join only runs when at least one condition exists, so an empty ParamArray leaves the
            ' statement unfiltered.
            If aryWhereItems.Count > 0 Then strQuery &= " WHERE " & Join(aryWhereItems.ToArray, " AND ")
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    ' Seconds the command may run before a timeout SqlException, which the Catch
                    ' below wraps.
                    sqlCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects are added as they are, which lets the
                    ' placeholders written into the WHERE text resolve to their values.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Using dtData As New clsDtDimensionAttribute
                            SqlDataAdapter.Fill(dtData)
                            ' Only the first filled row is kept. Without an ORDER BY, the server
                            ' decides which of several matches comes first. The cast relies on
                            ' clsDtDimensionAttribute creating rows of type
                            ' clsDrDimensionAttribute.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrDimensionAttribute)
                        End Using
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not turned into an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' The original exception stays reachable as InnerException, and its message is also
            ' copied into the new one.
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    Friend Shared Function [GetDataRowLike](ByVal ParamArray aspParams() As SqlParameter) As clsDrDimensionAttribute
        Dim drData As clsDrDimensionAttribute = Nothing
        Try
            Dim aryWhereItems As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' The test is on the runtime type of Value, not on the parameter's DbType, so a
                ' parameter declared as a string type but holding a number gets '='.
                If TypeOf objParam.Value Is String Then
                    aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            If aryWhereItems.Count > 0 Then strQuery &= " WHERE " & Join(aryWhereItems.ToArray, " AND ")
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Using dtData As New clsDtDimensionAttribute
                            SqlDataAdapter.Fill(dtData)
                            ' As in GetDataRow, only the first of possibly many LIKE matches is
                            ' returned.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrDimensionAttribute)
                        End Using
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    Friend Shared Function [GetDataRow](ByVal intId As Int32) As clsDrDimensionAttribute
        Dim drData As clsDrDimensionAttribute = Nothing
        Try
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute] WHERE [Id] = @Id"
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, giving an int
                    ' parameter.
                    sqlCommand.Parameters.AddWithValue("@Id", intId)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Using dtData As New clsDtDimensionAttribute
                            SqlDataAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrDimensionAttribute)
                        End Using
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Returns every row of the table, unordered. The table is created inside the Using blocks but
    ''' not disposed, so it passes to the caller. It is empty rather than Nothing when the table has
    ''' no rows.
    ''' </summary>
    Friend Shared Overloads Function [GetDataTable]() As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        ' Fill leaves the connection open because it was opened explicitly above;
                        ' it is closed before the Using block ends.
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function


    ''' <summary>
    ''' A sort expression cannot be supplied through a SqlParameter, so strOrderBy goes into the SQL
    ''' text itself. CheckOrderBy is called first, before any connection is opened, and any
    ''' exception it throws is wrapped by the Catch like any other.
    ''' </summary>
    Friend Shared Overloads Function [GetDataTableSort](ByVal strOrderBy As String) As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            CheckOrderBy(strOrderBy)
            ' Example: strOrderBy "[DisplayOrder], [Code] DESC" gives "... FROM
            ' [DimensionAttribute] ORDER BY [DisplayOrder], [Code] DESC".
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute] ORDER BY " & strOrderBy
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function


    ''' <summary>
    ''' Returns all rows that match every parameter by equality, with the WHERE built as in the
    ''' parameter GetDataRow. An empty ParamArray returns the whole table.
    ''' </summary>
    Friend Shared Overloads Function [GetDataTable](ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            Dim aryWhereItems As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            If aryWhereItems.Count > 0 Then strQuery &= " WHERE " & Join(aryWhereItems.ToArray, " AND ")
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function


    Friend Shared Overloads Function [GetDataTableSort](ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            Dim aryWhereItems As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            If aryWhereItems.Count > 0 Then strQuery &= " WHERE " & Join(aryWhereItems.ToArray, " AND ")
            ' CheckOrderBy runs after the WHERE text is built but before the connection opens, so
            ' a rejected sort string fails without touching the database.
            CheckOrderBy(strOrderBy)
            strQuery &= " ORDER BY " & strOrderBy
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function


    ''' <summary>
    ''' Table version of GetDataRowLike: each string-valued parameter becomes a LIKE condition and
    ''' every other parameter uses '=', all joined with AND, and all matching rows are returned.
    ''' </summary>
    Friend Shared Overloads Function [GetDataTableLike](ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            Dim aryWhereItems As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                If TypeOf objParam.Value Is String Then
                    aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            If aryWhereItems.Count > 0 Then strQuery &= " WHERE " & Join(aryWhereItems.ToArray, " AND ")
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function


    ''' <summary>
    ''' Applies the LIKE filter and then the sort, in the same order as the parameter
    ''' GetDataTableSort: conditions first, then the checked ORDER BY appended at the end.
    ''' </summary>
    Friend Shared Overloads Function [GetDataTableLikeSort](ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            Dim aryWhereItems As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                If TypeOf objParam.Value Is String Then
                    aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    aryWhereItems.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            If aryWhereItems.Count > 0 Then strQuery &= " WHERE " & Join(aryWhereItems.ToArray, " AND ")
            CheckOrderBy(strOrderBy)
            strQuery &= " ORDER BY " & strOrderBy
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Returns a table holding the row whose Id equals intId, or an empty table when there is none,
    ''' so unlike GetDataRow(intId) it does not yield Nothing on success.
    ''' </summary>
    Friend Shared Overloads Function [GetDataTable](ByVal intId As Int32) As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute] WHERE [Id] = @Id"
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@Id", intId)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function


    Friend Shared Overloads Function [GetDataTableSort](ByVal strOrderBy As String, ByVal intId As Int32) As clsDtDimensionAttribute
        Dim dtData As clsDtDimensionAttribute
        Try
            CheckOrderBy(strOrderBy)
            Dim strQuery As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute] WHERE [Id] = @Id ORDER BY " & strOrderBy
            Using sqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strQuery, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@Id", intId)
                    Using SqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        dtData = New clsDtDimensionAttribute
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ' Allows only column names, brackets, dots, commas and whitespace (e.g. "[Code] DESC, DisplayOrder")
#If False Then
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
    End Sub
#End If

#End Region ' Select

End Class
