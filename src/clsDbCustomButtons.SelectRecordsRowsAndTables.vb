' Reads rows of the CustomButtons table into the typed dataset, table and row classes nested in
' clsDbCustomButtons. Each function sends the same eleven-column SELECT. Some narrow it with a
' WHERE clause built from caller-supplied SqlParameter objects, and some add an ORDER BY string
' supplied by the caller. A parameter's name without its '@' also names the column it filters, and
' the same parameter objects are then bound to the command so the placeholders resolve.
' GetRecordLike opens its own connection from the application settings, while every other function
' runs on the connection the caller passes in. All failures except thread aborts are rethrown as
' ApplicationException, with the original exception kept as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomButtons
#Region " Get Dataset "
    ''' <summary>
    ''' Populates a CustomButtons dataset with matching records
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons
        ' This function owns its connection: it is opened and closed inside the Using block, so
        ' the caller needs no open connection and gets back a filled dataset with nothing left
        ' attached to the server.
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            ' Each parameter becomes one condition. Trim("@"c) strips '@' from both ends of the
            ' name to get the column, so @Caption with value "Save%" gives [Caption] LIKE
            ' @Caption, and @Style with value 2 gives [Style] = @Style. A name without a leading
            ' '@' aborts the whole call before any SQL is sent.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' With no parameters the list stays empty and no WHERE is added, so every row is
            ' returned. Conditions only ever combine with AND, for example WHERE [Caption] LIKE
            ' @Caption AND [Style] = @Style.
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    ' The timeout is in seconds. A query that runs longer raises a SqlException,
                    ' which the outer Catch wraps.
                    cm.CommandTimeout = 15
                    ' The same SqlParameter objects that named the columns are attached here, so
                    ' each placeholder in the WHERE clause matches a parameter by name. A
                    ' SqlParameter can belong to only one parameter collection at a time, so
                    ' passing one that is already attached to another command raises an
                    ' ArgumentException, which ends up wrapped below.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Dim dsCustomButtons As New clsDsCustomButtons
                        ' Fill loads the result into the dataset's table named CustomButtons.
                        ' Because the connection was opened explicitly above, Fill leaves it open
                        ' for the Close that follows.
                        da.Fill(dsCustomButtons, "CustomButtons")

                        GetRecordLike = dsCustomButtons
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is passed on untouched so that it is not reported as a data-retrieval
            ' error.
            Throw
        Catch ex As Exception
            ' Every other failure, including the '@' check above, is wrapped with the table name
            ' and the original message. The original stays available as InnerException.
            Throw New ApplicationException("clsDbCustomButtons.GetRecord: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region " Get DataRow "
    ''' <summary>
    ''' Loads the first CustomButtons row from the database using the specified connection
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbCustomButtons.clsDrCustomButtons
        ' The result starts as Nothing, so an empty table returns Nothing rather than a row, and
        ' callers must check for it.
        Dim drCustomButtons As clsDbCustomButtons.clsDrCustomButtons = Nothing
        Try
            ' There is no WHERE or ORDER BY, so the row returned is whichever one SQL Server
            ' yields first. SQL Server does not promise that order stays the same between calls.
            Const strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            ' The caller owns scConnection. If it is closed, Fill opens it and closes it again
            ' afterwards. If it is already open, it is left open.
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbCustomButtons.clsDtCustomButtons
                        ' Fill brings back every row of the table even though only the first is
                        ' kept.
                        daAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' The cast succeeds because the typed table creates its rows as
                            ' clsDrCustomButtons.
                            drCustomButtons = DirectCast(dtTable.Rows(0), clsDbCustomButtons.clsDrCustomButtons) 'set the data row
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
        Return drCustomButtons
    End Function

    ''' <summary>
    ''' Loads the first CustomButtons row matching the specified parameters using the specified connection
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomButtons.clsDrCustomButtons
        Dim drCustomButtons As clsDbCustomButtons.clsDrCustomButtons = Nothing
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' This overload always compares with '=', even for string values, so a '%' in
                    ' a value is matched literally rather than as a wildcard.
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' Called with no parameters, this behaves like the connection-only overload and
            ' returns the first row of the whole table.
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameter names in the SQL text and in the collection match because both
                ' come from the same ParameterName.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbCustomButtons.clsDtCustomButtons
                        daAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            drCustomButtons = DirectCast(dtTable.Rows(0), clsDbCustomButtons.clsDrCustomButtons) 'set the data row
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
        Return drCustomButtons
    End Function

    ''' <summary>
    ''' Loads the first CustomButtons row matching the specified parameters (LIKE for strings) using the specified connection
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomButtons.clsDrCustomButtons
        ' Nothing is returned when no row matches the conditions.
        Dim drCustomButtons As clsDbCustomButtons.clsDrCustomButtons = Nothing
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbCustomButtons.clsDtCustomButtons
                        daAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' Only row 0 is kept. Any further matches are discarded along with the
                            ' table.
                            drCustomButtons = DirectCast(dtTable.Rows(0), clsDbCustomButtons.clsDrCustomButtons) 'set the data row
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
        Return drCustomButtons
    End Function

    ''' <summary>
    ''' Loads a CustomButtons row from the database using the specified connection and ID
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbCustomButtons.clsDrCustomButtons
        Dim drCustomButtons As clsDbCustomButtons.clsDrCustomButtons = Nothing
        Try
            ' The ID is bound as a parameter rather than concatenated into the text. AddWithValue
            ' infers the SQL type from the Integer, so it is sent as int.
            Const strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbCustomButtons.clsDtCustomButtons
                        daAdapter.Fill(dtTable)
                        ' An ID with no matching row yields Nothing. If several rows share the ID,
                        ' only the first is returned.
                        If dtTable.Rows.Count > 0 Then
                            drCustomButtons = DirectCast(dtTable.Rows(0), clsDbCustomButtons.clsDrCustomButtons) 'set the data row
                        End If
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
        Return drCustomButtons
    End Function
#End Region

#Region " Get DataTable "
    ''' <summary>
    ''' Returns the entire CustomButtons table, in the default table order
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbCustomButtons.clsDtCustomButtons
        Try
            Const strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(scCommand)
                    ' The table is created outside any Using block because it is handed back to
                    ' the caller, who then owns it. Disposing the command and adapter on exit does
                    ' not touch its rows.
                    Dim dtTable As New clsDbCustomButtons.clsDtCustomButtons
                    ' No rows gives an empty table, not Nothing.
                    daAdapter.Fill(dtTable)

                    Return dtTable
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the entire CustomButtons table, in the specified sort order
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbCustomButtons.clsDtCustomButtons
        Try
            ' strOrderBy is appended verbatim, so it must be a valid ORDER BY list written in
            ' column terms, such as "[Number], [Caption] DESC". An empty string leaves a bare
            ' ORDER BY, which SQL Server rejects, and that surfaces as ApplicationException.
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbCustomButtons.clsDtCustomButtons
                    daAdapter.Fill(dtTable)

                    ' The table keeps the rows in the order the server returned them, so the sort
                    ' survives into DataTable.Rows.
                    Return dtTable
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the CustomButtons records matching the specified parameters, in the default table order
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomButtons.clsDtCustomButtons
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' Equality only. Passing @Caption "Save" returns only rows whose caption
                    ' equals Save, as far as the database collation decides equality.
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                ' With no parameters, all rows are returned, matching the connection-only
                ' GetDataTable.
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Attaching the parameters to this command is what gives the placeholders in the
                ' WHERE text their values. A placeholder with no bound parameter fails at
                ' execution.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbCustomButtons.clsDtCustomButtons
                    daAdapter.Fill(dtTable)

                    Return dtTable
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the CustomButtons records matching the specified parameters, in the specified sort order
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomButtons.clsDtCustomButtons
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' Same equality-only rule as GetDataTable, so string values here are not
                    ' treated as patterns.
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' ORDER BY must follow WHERE in SQL, which is why it is appended only after the
            ' conditions. For example, @Style = 2 with "[Number]" yields ... WHERE [Style] =
            ' @Style ORDER BY [Number].
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters are attached after the ORDER BY text is added. Only the WHERE
                ' placeholders refer to them, so the sort string carries no parameter values.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbCustomButtons.clsDtCustomButtons
                    daAdapter.Fill(dtTable)

                    Return dtTable
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the CustomButtons records matching the specified parameters (LIKE for strings), in the default table order
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomButtons.clsDtCustomButtons
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    ' String values become LIKE patterns here. A string without % or _ still
                    ' matches only equal text, so "Save" behaves like '=' while "Save%" also
                    ' matches "Save As".
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                ' Mixed conditions combine, for example @Caption "A%" with @UseMask True gives
                ' WHERE [Caption] LIKE @Caption AND [UseMask] = @UseMask.
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbCustomButtons.clsDtCustomButtons
                    daAdapter.Fill(dtTable)

                    ' Every matching row is returned in whatever order the server produces,
                    ' because this variant appends no ORDER BY.
                    Return dtTable
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the CustomButtons records matching the specified parameters (LIKE for strings), in the specified sort order
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomButtons.clsDtCustomButtons
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    ' This variant combines the LIKE rule for strings with a caller-supplied sort
                    ' order.
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' For example, @Caption "A%" with order "[Caption]" gives ... WHERE [Caption] LIKE
            ' @Caption ORDER BY [Caption], so the patterned matches come back alphabetically.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbCustomButtons.clsDtCustomButtons
                    daAdapter.Fill(dtTable)

                    Return dtTable
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all CustomButtons records that have the specified ID
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbCustomButtons.clsDtCustomButtons
        Try
            ' This is the same ID query as the ID overload of GetDataRow, but every row with that
            ' ID is returned instead of only the first.
            Const strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The Integer is bound under the exact placeholder name @ID used in the constant
                ' SQL text above.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbCustomButtons.clsDtCustomButtons
                    daAdapter.Fill(dtTable)

                    ' An ID with no row gives an empty table rather than Nothing, so callers test
                    ' Rows.Count.
                    Return dtTable
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Any failure, including a timeout or a closed connection that cannot be opened, is
            ' wrapped here with the original kept as InnerException.
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try
    End Function
#End Region
End Class
