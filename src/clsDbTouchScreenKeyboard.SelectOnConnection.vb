Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTouchScreenKeyboard

    ''' <summary>Checks that a sort clause only names columns of the [TouchScreenKeyboard] table, with optional ASC or DESC</summary>
    ''' <param name="strOrderBy">Sort column(s) separated with commas</param>
    ''' <returns>The unchanged sort clause</returns>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Each piece is checked on its own. "[Name] DESC, ID" splits into "[Name] DESC" and " ID",
        ' and both pass. An empty string still gives one empty piece, which fails, so a sort
        ' clause is always required.
        For Each strPart As String In strOrderBy.Split(","c)
            ' Each comma-separated piece must be exactly one of the four column names, with or
            ' without brackets. It may be followed by ASC or DESC, with case ignored and
            ' surrounding spaces allowed. A piece with any other text fails, including two names
            ' without a comma between them.
            If Not Regex.IsMatch(strPart, "^\s*\[?(ID|Name|LastUpdated|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*$", _
             RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort column: " & strPart)
            End If
        Next
        ' The clause is returned exactly as given, so the caller's spacing, brackets and case go
        ' into the SQL text unchanged.
        Return strOrderBy
    End Function

    ''' <summary>Single row retrieval Reads a single DataTable row from the database server</summary>
    ''' <param name="aspParams">Contains column name and value pairs to match when selecting</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <returns>DataRow or Nothing if no record is found</returns>
    ''' <remarks>Field values from other rows are ignored if more than one record is matched</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrTouchScreenKeyboard
        ' This stays Nothing when no row matches. Callers must check for Nothing.
        Dim drData As clsDrTouchScreenKeyboard = Nothing
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            For Each sprmParam As SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If
                ' The choice is made from the runtime type of Value. Only a String value gets
                ' LIKE, so the caller supplies any % or _ wildcards. Without wildcards, LIKE
                ' matches the whole value. Nothing, DBNull and all other types use =.
                If TypeOf sprmParam.Value Is String Then
                    ' The column name is the parameter name with the @ removed, so the parameter
                    ' must be named after the column. Trim strips every leading and trailing @, so
                    ' "@Name" becomes "[Name] LIKE @Name".
                    lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     sprmParam.ParameterName)
                Else
                    lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & _
                     sprmParam.ParameterName)
                End If
            Next
            ' All conditions must hold. For "@Name" = "K%" and "@ID" = 3 this appends " WHERE
            ' [Name] LIKE @Name AND [ID] = @ID". With no parameters no WHERE is added, and every
            ' row is read.
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                ' A query running longer than 15 seconds fails with a SqlException, which the
                ' catch below wraps.
                scmdCommand.CommandTimeout = 15
                ' AddRange puts the caller's own SqlParameter objects into this command's
                ' collection. A SqlParameter can belong to only one collection at a time, so
                ' passing the same objects to another call throws. Build fresh parameters for each
                ' call.
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Using dtData As New clsDtTouchScreenKeyboard
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. If it was already open, it is left open.
                        sdaAdapter.Fill(dtData)
                        ' Only the first row is taken. Without an ORDER BY, which row comes first
                        ' is up to the server.
                        If dtData.Rows.Count > 0 Then
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            ' The original exception is kept as InnerException, and its message is added after the
            ' table name.
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return drData
    End Function

    ''' <summary>Single row retrieval Reads a single DataTable row from the database server</summary>
    ''' <param name="intID">'ID' column value</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <returns>DataRow or Nothing if no record is found</returns>
    ''' <remarks>Field values from other rows are ignored if more than one record is matched</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDrTouchScreenKeyboard
        Dim drData As clsDrTouchScreenKeyboard = Nothing
        Try
            Dim strSql As String = _
            "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID"
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
                ' as an int.
                scmdCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Using dtData As New clsDtTouchScreenKeyboard
                        sdaAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return drData
    End Function

    ''' <summary>Table retrieval Reads a complete DataTable from the database server</summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As _
     clsDtTouchScreenKeyboard
        ' The variable is assigned only on the success path. Every failure path throws, so the
        ' Return never sees it unset.
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim strSql As String = _
            "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a complete DataTable from the database server</summary>
    ''' <param name="strOrderBy">Sort column(s) from [TouchScreenKeyboard] table delimited with [] and separated with commas, with optional ASC or DESC after name.</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTouchScreenKeyboard
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim strSql As String = _
            "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a subset of DataTable columns from the database server using SqlParamters</summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="aspParams">Contains column name and value pairs to match when selecting</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As _
     clsDtTouchScreenKeyboard
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            For Each sprmParam As SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If
                ' Every value is compared with =, strings included. A value such as "K%" therefore
                ' matches only that literal text, not names starting with K.
                lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & _
                 sprmParam.ParameterName)
            Next
            ' With an empty parameter array the query has no WHERE and returns the whole table.
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a subset of DataTable columns from the database server using SqlParamters</summary>
    ''' <param name="strOrderBy">Sort column(s) from [TouchScreenKeyboard] table delimited with [] and separated with commas, with optional ASC or DESC after name.</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="aspParams">Contains column name and value pairs to match when selecting</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtTouchScreenKeyboard
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            For Each sprmParam As SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If
                lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & _
                 sprmParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
            ' ORDER BY is appended only after the WHERE clause, because SQL accepts the clauses in
            ' that order only.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a subset of DataTable columns from the database server using Like comparison for strings</summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="aspParams">Contains column name and value pairs to match when selecting</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As _
     clsDtTouchScreenKeyboard
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            For Each sprmParam As SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If
                If TypeOf sprmParam.Value Is String Then
                    lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     sprmParam.ParameterName)
                Else
                    lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & _
                     sprmParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a subset of DataTable columns from the database server using QQueryParamters using Like comparison for strings</summary>
    ''' <param name="strOrderBy">Sort column(s) from [TouchScreenKeyboard] table delimited with [] and separated with commas, with optional ASC or DESC after name.</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="aspParams">Contains column name and value pairs to match when selecting</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtTouchScreenKeyboard
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            For Each sprmParam As SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If
                If TypeOf sprmParam.Value Is String Then
                    lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     sprmParam.ParameterName)
                Else
                    lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & _
                     sprmParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
            ' The sort is appended after the filter conditions, as SQL requires.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try

        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a complete DataTable from the database server</summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTouchScreenKeyboard
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim strSql As String = _
            "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID"
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                ' The result is a table, not a single row. It holds every row with this ID, or no
                ' rows.
                scmdCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a complete DataTable from the database server</summary>
    ''' <param name="strOrderBy">Sort column(s) from [TouchScreenKeyboard] table delimited with [] and separated with commas, with optional ASC or DESC after name.</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="intID">'ID' column value</param>
    ''' <returns>An DataTable containing the table's data</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTouchScreenKeyboard
        Dim dtTable As clsDtTouchScreenKeyboard
        Try
            Dim strSql As String = _
            "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dtTable = New clsDtTouchScreenKeyboard
                    sdaAdapter.Fill(dtTable)
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dtTable
    End Function

    ''' <summary>Table retrieval Reads a complete DataSet from the database server</summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <returns>An DataSet containing a DataTable for this table</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As _
     clsDsTouchScreenKeyboard
        Dim dsDataSet As clsDsTouchScreenKeyboard
        Try
            Dim strSql As String = _
            "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dsDataSet = New clsDsTouchScreenKeyboard
                    ' The rows go into the DataSet table named "TouchScreenKeyboard". If the
                    ' DataSet has no table of that name, Fill creates one.
                    sdaAdapter.Fill(dsDataSet, "TouchScreenKeyboard")
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dsDataSet
    End Function

    ''' <summary>Table retrieval Reads a complete DataSet from the database server</summary>
    ''' <param name="strOrderBy">Sort column(s) from [TouchScreenKeyboard] table delimited with [] and separated with commas, with optional ASC or DESC after name.</param>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <returns>An DataSet containing a DataTable for this table</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsTouchScreenKeyboard
        Dim dsDataSet As clsDsTouchScreenKeyboard
        Try
            Dim strSql As String = _
            "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dsDataSet = New clsDsTouchScreenKeyboard
                    ' The same table name is used as in GetDataSet, so the sorted rows land in the
                    ' same DataSet table.
                    sdaAdapter.Fill(dsDataSet, "TouchScreenKeyboard")
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dsDataSet
    End Function

    ''' <summary>Table retrieval Reads a complete DataSet from the database server</summary>
    ''' <param name="scConnection">Sql Connection</param>
    ''' <param name="aspParams">Contains column name and value pairs to match when selecting</param>
    ''' <returns>An DataSet containing a DataTable for this table</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As _
     clsDsTouchScreenKeyboard
        Dim dsDataSet As clsDsTouchScreenKeyboard
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            For Each sprmParam As SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If
                ' Strings are compared with = here too, never LIKE.
                lstrWhere.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & _
                 sprmParam.ParameterName)
            Next
            ' With no parameters the DataSet is filled with the whole table.
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    dsDataSet = New clsDsTouchScreenKeyboard
                    sdaAdapter.Fill(dsDataSet, "TouchScreenKeyboard")
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table """ & _
              "TouchScreenKeyboard" & """: " & exError.Message, exError)
        End Try
        Return dsDataSet
    End Function

End Class
