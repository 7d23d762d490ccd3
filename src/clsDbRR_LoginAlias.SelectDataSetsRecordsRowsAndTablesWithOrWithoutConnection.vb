' Reads rows of the RR_LoginAlias table into the typed data set, data table and data row classes.
' Some methods open their own connection from Settings.RmsConnectionString, and others run on a
' connection the caller passes in. Filters come either as fixed Type, ID and SID values or as
' SqlParameter objects; each parameter's name, without its '@', becomes a column name in a
' generated WHERE clause joined with AND. Sort text and parameter names pass through the
' validation helpers before they are concatenated into the SQL. Every failure except a thread
' abort is rethrown as an ApplicationException that carries the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRR_LoginAlias

    #Region "Validation"

    ''' <summary>
    ''' Accepts only a comma-separated list of column names, each optionally in square brackets and
    ''' optionally followed by ASC or DESC, in any letter case. For example, "[ID] DESC, SID"
    ''' matches, but "ID;x" or "ID + 1" fail because only word characters, brackets, commas and
    ''' whitespace are allowed.
    ''' </summary>
    Private Shared ReadOnly rxOrderBy As New Regex("^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' Guards the ORDER BY text, which is appended to the SQL as is and cannot be sent as a
    ''' parameter. Nothing, an empty string or any text the pattern rejects throws; otherwise the
    ''' input is returned unchanged so it can be used inline.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        If strOrderBy Is Nothing OrElse Not rxOrderBy.IsMatch(strOrderBy) Then
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
        Return strOrderBy
    End Function

    Private Shared Sub CheckParameterName(ByVal strParameterName As String)
        If Not Regex.IsMatch(strParameterName, "^@\w+$") Then
            Throw New ApplicationException("Invalid parameter name. Parameter: " & strParameterName)
        End If
    End Sub

    #End Region

    #Region "GetDataSet"

    ''' <summary>
    ''' Builds a filtered and sorted query from the given parameters. String values are matched with
    ''' LIKE, so the caller supplies any % or _ wildcards in the value itself. Any other value is
    ''' matched with equality.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                              ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias
        Dim dsData As clsDsRR_LoginAlias
        Try
            Dim lstParamClauses As New List(Of String)
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"
            For Each spParam As SqlParameter In aspParams
                ' Checked before CheckParameterName so a name missing only its '@' gets this more
                ' specific message.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                CheckParameterName(spParam.ParameterName)
                ' The clause type depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A parameter whose Value is Nothing or DBNull therefore gets "=".
                If TypeOf spParam.Value Is String Then
                    ' Trim removes '@' from both ends, but the name check allows '@' only at the
                    ' start. So "@SID" with value "S-1%" becomes "[SID] LIKE @SID".
                    lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters, no WHERE clause is added and every row of the table is returned
            ' in the requested order.
            If (lstParamClauses.Count > 0) Then
                strSql &= " WHERE " & Join(lstParamClauses.ToArray, " AND ")
            End If
            ' Because this validation runs inside the Try, a rejected sort text reaches the caller
            ' wrapped in the outer ApplicationException, before any connection is opened.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
            ' The connection is created, opened and disposed here, so nothing stays open after the
            ' call returns or throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scmdSelect As New SqlCommand(strSql, scConnection)
                    scmdSelect.CommandTimeout = 15
                    ' ADO.NET lets a SqlParameter belong to only one parameter collection. Passing
                    ' a parameter already added to another command makes AddRange throw, and the
                    ' caller sees the wrapped exception.
                    scmdSelect.Parameters.AddRange(aspParams)
                    Using sdaSelect As New SqlDataAdapter(scmdSelect)
                        dsData = New clsDsRR_LoginAlias
                        ' Fills the data set's table named "RR_LoginAlias", so the typed data
                        ' set's table of that name receives the rows.
                        sdaSelect.Fill(dsData, "RR_LoginAlias")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not wrapped into an
            ' ApplicationException by the general handler below.
            Throw
        Catch ex As Exception
            ' Every other error, including the validation errors above, is wrapped with the table
            ' name, and the original is kept as InnerException.
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Selects the rows whose Type, ID and SID all equal the given values exactly. The parameter
    ''' types come from the .NET types through AddWithValue: Byte, Int32 and String.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal bytType As System.Byte, _
                                      ByVal intID As System.Int32, _
                                      ByVal strSID As System.String) As clsDsRR_LoginAlias
        Dim dsData As clsDsRR_LoginAlias
        Try
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scmdSelect As New SqlCommand(strSql, scConnection)
                    scmdSelect.CommandTimeout = 15
                    scmdSelect.Parameters.AddWithValue("@Type", bytType)
                    scmdSelect.Parameters.AddWithValue("@ID", intID)
                    ' If strSID is Nothing, @SID is sent without a value. SQL Server rejects the
                    ' command, so the call fails with the wrapped exception.
                    scmdSelect.Parameters.AddWithValue("@SID", strSID)
                    Using sdaSelect As New SqlDataAdapter(scmdSelect)
                        dsData = New clsDsRR_LoginAlias
                        sdaSelect.Fill(dsData, "RR_LoginAlias")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Same exact three-column match as GetDataSet, with the result ordered by the validated sort
    ''' text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As System.String, _
                                          ByVal bytType As System.Byte, _
                                          ByVal intID As System.Int32, _
                                          ByVal strSID As System.String) As clsDsRR_LoginAlias
        Dim dsData As clsDsRR_LoginAlias
        Try
            ' CheckOrderBy runs while the string is built, so an invalid sort throws before the
            ' connection is opened.
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scmdSelect As New SqlCommand(strSql, scConnection)
                    scmdSelect.CommandTimeout = 15
                    scmdSelect.Parameters.AddWithValue("@Type", bytType)
                    scmdSelect.Parameters.AddWithValue("@ID", intID)
                    scmdSelect.Parameters.AddWithValue("@SID", strSID)
                    Using sdaSelect As New SqlDataAdapter(scmdSelect)
                        dsData = New clsDsRR_LoginAlias
                        sdaSelect.Fill(dsData, "RR_LoginAlias")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Runs the same exact Type, ID and SID match into a new data set on its own connection. The
    ''' error text names GetRecord.
    ''' </summary>
    Friend Shared Overloads Function GetRecord(ByVal bytType As System.Byte, _
                                     ByVal intID As System.Int32, _
                                     ByVal strSID As System.String) As clsDsRR_LoginAlias
        Dim dsData As clsDsRR_LoginAlias
        Try
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scmdSelect As New SqlCommand(strSql, scConnection)
                    scmdSelect.CommandTimeout = 15
                    scmdSelect.Parameters.AddWithValue("@Type", bytType)
                    scmdSelect.Parameters.AddWithValue("@ID", intID)
                    scmdSelect.Parameters.AddWithValue("@SID", strSID)
                    Using sdaSelect As New SqlDataAdapter(scmdSelect)
                        dsData = New clsDsRR_LoginAlias
                        sdaSelect.Fill(dsData, "RR_LoginAlias")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetRecord: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Unlike the Like variants, every parameter here is compared with "=", whatever its value
    ''' type. An empty parameter list returns the whole table.
    ''' </summary>
    Friend Shared Overloads Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias
        Dim dsData As clsDsRR_LoginAlias
        Try
            Dim lstParamClauses As New List(Of String)
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                CheckParameterName(spParam.ParameterName)
                ' For example, "@Type" and "@ID" give "WHERE [Type] = @Type AND [ID] = @ID".
                lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstParamClauses.Count > 0) Then
                strSql &= " WHERE " & Join(lstParamClauses.ToArray, " AND ")
            End If
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scmdSelect As New SqlCommand(strSql, scConnection)
                    scmdSelect.CommandTimeout = 15
                    scmdSelect.Parameters.AddRange(aspParams)
                    Using sdaSelect As New SqlDataAdapter(scmdSelect)
                        dsData = New clsDsRR_LoginAlias
                        sdaSelect.Fill(dsData, "RR_LoginAlias")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetRecord: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Uses the same LIKE-for-strings, equality-for-others rule as GetDataSetLikeSort, but adds no
    ''' ORDER BY, so row order is whatever the server returns.
    ''' </summary>
    Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias
        Dim dsData As clsDsRR_LoginAlias
        Try
            Dim lstParamClauses As New List(Of String)
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                CheckParameterName(spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstParamClauses.Count > 0) Then
                strSql &= " WHERE " & Join(lstParamClauses.ToArray, " AND ")
            End If
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scmdSelect As New SqlCommand(strSql, scConnection)
                    scmdSelect.CommandTimeout = 15
                    scmdSelect.Parameters.AddRange(aspParams)
                    Using sdaSelect As New SqlDataAdapter(scmdSelect)
                        dsData = New clsDsRR_LoginAlias
                        sdaSelect.Fill(dsData, "RR_LoginAlias")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetRecord: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    #End Region

    #Region "GetDataRow"

    ''' <summary>
    ''' Runs on the caller's connection and does not dispose it. SqlDataAdapter.Fill opens a closed
    ''' connection and closes it again, and it leaves an already open one open. With no filter and
    ''' no ORDER BY, the row returned is simply the first one the server sends.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrRR_LoginAlias
        Dim drData As clsDrRR_LoginAlias = Nothing
        Try
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"
            Using scmdSelect As New SqlCommand(strSql, scConnection)
                scmdSelect.CommandTimeout = 15
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Using dtData As New clsDtRR_LoginAlias
                        sdaSelect.Fill(dtData)
                        ' Only the first row is kept, and any further rows are dropped. The result
                        ' stays Nothing when the table is empty.
                        If (dtData.Rows.Count > 0) Then
                            ' The cast relies on clsDtRR_LoginAlias creating rows of type
                            ' clsDrRR_LoginAlias. If it does not, CType throws an
                            ' InvalidCastException, which is wrapped below.
                            drData = CType(dtData.Rows(0), clsDrRR_LoginAlias)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Builds an equality-only WHERE clause from the parameters, as the parameter overload of
    ''' GetRecord does, and returns the first matching row or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_LoginAlias
        Dim drData As clsDrRR_LoginAlias = Nothing
        Try
            Dim lstParamClauses As New List(Of String)
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                CheckParameterName(spParam.ParameterName)
                lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstParamClauses.Count > 0) Then
                strSql &= " WHERE " & Join(lstParamClauses.ToArray, " AND ")
            End If
            Using scmdSelect As New SqlCommand(strSql, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Using dtData As New clsDtRR_LoginAlias
                        sdaSelect.Fill(dtData)
                        If (dtData.Rows.Count > 0) Then
                            drData = CType(dtData.Rows(0), clsDrRR_LoginAlias)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Matches string-valued parameters with LIKE and all others with equality, then returns only
    ''' the first matching row. Because there is no ORDER BY, which row comes first when several
    ''' match is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_LoginAlias
        Dim drData As clsDrRR_LoginAlias = Nothing
        Try
            Dim lstParamClauses As New List(Of String)
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                CheckParameterName(spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParamClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstParamClauses.Count > 0) Then
                strSql &= " WHERE " & Join(lstParamClauses.ToArray, " AND ")
            End If
            Using scmdSelect As New SqlCommand(strSql, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Using dtData As New clsDtRR_LoginAlias
                        sdaSelect.Fill(dtData)
                        If (dtData.Rows.Count > 0) Then
                            drData = CType(dtData.Rows(0), clsDrRR_LoginAlias)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Exact Type, ID and SID match on the caller's connection, returning the first matching row or
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal bytType As System.Byte, _
                                      ByVal intID As System.Int32, _
                                      ByVal strSID As System.String) As clsDrRR_LoginAlias
        Dim drData As clsDrRR_LoginAlias = Nothing
        Try
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID"
            Using scmdSelect As New SqlCommand(strSql, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddWithValue("@Type", bytType)
                scmdSelect.Parameters.AddWithValue("@ID", intID)
                scmdSelect.Parameters.AddWithValue("@SID", strSID)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Using dtData As New clsDtRR_LoginAlias
                        sdaSelect.Fill(dtData)
                        If (dtData.Rows.Count > 0) Then
                            drData = CType(dtData.Rows(0), clsDrRR_LoginAlias)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    #End Region

    #Region "GetDataTable"

    ''' <summary>
    ''' Returns every row of the table as a new typed data table, using the caller's connection in
    ''' the same way as GetDataRow.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtRR_LoginAlias
        Try
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"
            Using scmdSelect As New SqlCommand(strSql, scConnection)
                scmdSelect.CommandTimeout = 15
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dtData As New clsDtRR_LoginAlias
                    sdaSelect.Fill(dtData)
                    ' Returning inside the Using blocks still disposes the adapter and command.
                    ' The table itself is not in a Using block, so the caller receives it
                    ' undisposed.
                    Return dtData
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as GetDataTable, but ordered by the validated sort text. An invalid sort throws before
    ''' the command is created.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As System.String, _
                                            ByVal scConnection As SqlConnection) As clsDtRR_LoginAlias
        Try
            Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]" & " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdSelect As New SqlCommand(strSql, scConnection)
                scmdSelect.CommandTimeout = 15
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dtData As New clsDtRR_LoginAlias
                    sdaSelect.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try
    End Function

    #End Region

End Class
