' Reads and updates rows of the CustomButtons table through SqlClient, returning results as the
' typed clsDtCustomButtons table or one clsDrCustomButtons row. Every select lists the same eleven
' columns and builds its WHERE clause from the names of the caller's SqlParameter objects, so each
' parameter name must be '@' followed by a column name. The Like variants compare string values
' with LIKE, and the Sort variants append an ORDER BY that is first checked against a pattern.
' Selects open and close their own connection from modDeclarations.Settings.RmsConnectionString,
' while Update runs on the caller's connection and transaction. Every method rethrows thread
' aborts unchanged and wraps any other failure in an ApplicationException that keeps the original
' as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbCustomButtons

#Region "Update"

  ''' <summary>
  ''' Updates an existing record in table "CustomButtons" in the database.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, _
    ByVal ParamArray aspParams() As SqlParameter)

    ' Holds one "[Column] = @Column" assignment per parameter; joined with commas, these become
    ' the SET list.
    Dim lstColumns As New Generic.List(Of String)

    ' Errors from the '@' check are thrown inside this Try, so the catch below wraps them like any
    ' database error.
    Try
      ' At least one parameter is needed. With an empty array the SET list is empty, the server
      ' rejects the statement, and the caller receives the wrapped exception.
      For Each sp As SqlParameter In aspParams
        ' The column to update is taken from the parameter name, so "@Caption" updates [Caption].
        ' A name without '@' could not be bound as a placeholder, so it is refused here.
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' TrimStart removes only leading '@' characters, so "@Style" gives "[Style] = @Style".
        lstColumns.Add("[" & sp.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & sp.ParameterName)
      Next

      ' For example, parameters @Caption and @Picture give "UPDATE [CustomButtons] SET [Caption] =
      ' @Caption, [Picture] = @Picture WHERE [ID] = @ID". The row is chosen only by intID, never
      ' by aspParams.
      Dim strSql As String = _
       "UPDATE [CustomButtons] SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [ID] = @ID"

      ' Create the database command for updating a record.
      Using cmdUpdate As New SqlCommand(strSql, scConnection, stTransaction)
        ' The command joins the caller's transaction, so commit and rollback stay with the caller,
        ' and the connection must already be open. The timeout is in seconds.
        cmdUpdate.CommandTimeout = 15
        ' Add parameters.
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' @ID has already been added from intID, so callers must not also pass a parameter named
        ' "@ID" in aspParams.
        cmdUpdate.Parameters.AddRange(aspParams)
        ' Update the record in the database.
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As ThreadAbortException
      ' Thread aborts are passed on as they are, so they are not turned into ordinary application
      ' errors.
      Throw
    Catch ex As Exception
      ' Any other failure is reported with the method and table name, and the original exception
      ' is kept as InnerException.
      Throw New ApplicationException("clsDbCustomButtons.Update: Error updating record in table ""CustomButtons"": " & ex.Message, ex)
    End Try

  End Sub

#End Region

#Region "GetDataRow"

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataRow.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDrCustomButtons
    ' Stays Nothing when no row is read, and that is what the caller receives in that case.
    Dim drData As clsDrCustomButtons = Nothing

    ' Get the data.
    Dim strSql As String = _
     "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

    ' There is no WHERE and no ORDER BY, so this returns whichever row the server sends first from
    ' the whole table, or Nothing if the table is empty.
    Try
      ' Create the database command for retrieving the record.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' Each call opens its own connection and closes it before returning, so it is not part of
        ' any transaction a caller holds on another connection.
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15

          ' Get the row.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            Using dtResult As New clsDtCustomButtons
              daAdapter.Fill(dtResult)
              ' Only the first row is kept; any further rows are dropped along with the table when
              ' this block ends.
              If (dtResult.Rows.Count > 0) Then drData = CType(dtResult.Rows(0), clsDrCustomButtons)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return drData

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataRow.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomButtons
    Dim drData As clsDrCustomButtons = Nothing

    ' The parameters are combined with AND as equality tests. With none, the query covers the
    ' whole table and the first row returned is used.
    Try
      ' Build the WHERE clause.
      Dim alColumns As New List(Of String)
      Dim strSql As String = _
       "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' Trim strips '@' from both ends of the name, so "@Number" gives "[Number] = @Number".
        alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
      Next
      ' For example, @Number = 3 and @Style = 1 give "WHERE [Number] = @Number AND [Style] =
      ' @Style".
      If (alColumns.Count > 0) Then strSql &= " WHERE " & Join(alColumns.ToArray, " AND ")

      ' Create the database command for retrieving the record.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15
          ' The caller's SqlParameter objects are attached to this command, so their names must
          ' match the placeholders built above.
          cmdSelect.Parameters.AddRange(aspParams)

          ' Get the row.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            Using dtResult As New clsDtCustomButtons
              daAdapter.Fill(dtResult)
              ' When several rows match, only the first one the server returns is kept.
              If (dtResult.Rows.Count > 0) Then drData = CType(dtResult.Rows(0), clsDrCustomButtons)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return drData

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataRow.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomButtons
    Dim drData As clsDrCustomButtons = Nothing

    ' Works like the equality overload, except that string values are compared with LIKE so the
    ' caller can search by pattern.
    Try
      ' Build the WHERE clause.
      Dim alColumns As New List(Of String)
      Dim strSql As String = _
       "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' The caller supplies any wildcards in the value. For example, "%Save%" matches captions
        ' that contain "Save".
        If TypeOf sp.Value Is String Then
          alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
        Else
          ' Numbers, booleans and any other value that is not a .NET String, DBNull included, are
          ' compared with "=".
          alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
        End If
      Next
      ' For example, @Caption = "Pr%" and @Number = 2 give "WHERE [Caption] LIKE @Caption AND
      ' [Number] = @Number".
      If (alColumns.Count > 0) Then strSql &= " WHERE " & Join(alColumns.ToArray, " AND ")

      ' Create the database command for retrieving the record.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          ' Get the row.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            Using dtResult As New clsDtCustomButtons
              daAdapter.Fill(dtResult)
              ' When a pattern matches several rows, only the first one returned is kept.
              If (dtResult.Rows.Count > 0) Then drData = CType(dtResult.Rows(0), clsDrCustomButtons)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return drData

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataRow.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrCustomButtons
    ' Stays Nothing when no row has the given ID.
    Dim drData As clsDrCustomButtons = Nothing

    ' Get the data.
    Dim strSql As String = _
     "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID"

    Try
      ' Create the database command for retrieving the record.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          ' The timeout is 15 seconds. AddWithValue below infers an int parameter from the Integer
          ' argument.
          cmdSelect.CommandTimeout = 15
          ' Add parameters.
          cmdSelect.Parameters.AddWithValue("@ID", intID)

          ' Get the row.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            Using dtResult As New clsDtCustomButtons
              daAdapter.Fill(dtResult)
              If (dtResult.Rows.Count > 0) Then drData = CType(dtResult.Rows(0), clsDrCustomButtons)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return drData

  End Function

#End Region

#Region "GetDataTable"

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataTable.
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDtCustomButtons
    ' Assigned only inside the Try. Any failure throws, so an unassigned value is never returned.
    Dim dtResult As clsDtCustomButtons

    ' Get the data.
    Dim strSql As String = _
     "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

    Try
      ' Create the database command for retrieving the records.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15

          ' Get the rows.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            dtResult = New clsDtCustomButtons
            ' Fill loads every row of the table. The returned table is not disposed here, so the
            ' caller owns it.
            daAdapter.Fill(dtResult)
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    ' An empty table, not Nothing, is returned when CustomButtons has no rows.
    Return dtResult

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataTable.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtCustomButtons
    Dim dtResult As clsDtCustomButtons

    ' Get the data.
    Dim strSql As String = _
     "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
    ' The ORDER BY text is appended before it is checked, but the check below runs before any
    ' command is built, so a rejected clause never reaches the server. Nothing or blank text adds
    ' no clause, because Trim turns Nothing into an empty string.
    If Not String.IsNullOrEmpty(Trim(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

    ' The pattern accepts comma-separated plain or [bracketed] names, which may be dotted and may
    ' end in ASC or DESC in any case. Blank text also matches. "[Number] DESC, Caption" passes,
    ' while "Caption; x" and "LEN(Caption)" fail on the semicolon or the parentheses.
    Try
      ' Accept only column names, brackets, commas and sort directions in the ORDER BY clause.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      ' Create the database command for retrieving the records.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15

          ' Get the rows.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            dtResult = New clsDtCustomButtons
            ' Rows come back in the requested order only when a clause was added; otherwise the
            ' order is whatever the server returns.
            daAdapter.Fill(dtResult)
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataTable.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomButtons
    Dim dtResult As clsDtCustomButtons

    ' Every parameter becomes an equality test, and all rows that match every test are returned.
    Try
      ' Build the WHERE clause.
      Dim alColumns As New List(Of String)
      Dim strSql As String = _
       "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' String values are compared with "=" here, not LIKE, so wildcard characters in them are
        ' not treated as patterns.
        alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
      Next
      ' With no parameters there is no WHERE clause, and every row in the table is returned.
      If (alColumns.Count > 0) Then strSql &= " WHERE " & Join(alColumns.ToArray, " AND ")

      ' Create the database command for retrieving the records.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          ' Get the rows.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            dtResult = New clsDtCustomButtons
            ' If nothing matches, the result is an empty table, not Nothing.
            daAdapter.Fill(dtResult)
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataTable.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomButtons
    Dim dtResult As clsDtCustomButtons

    ' Combines the equality filter of GetDataTable with the checked sort of GetDataTableSort.
    Try
      ' Build the WHERE clause and the ORDER BY clause.
      Dim alColumns As New List(Of String)
      Dim strSql As String = _
          "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
      Next
      ' WHERE must come before ORDER BY, so the filter is appended first and the sort afterwards.
      If (alColumns.Count > 0) Then strSql &= " WHERE " & Join(alColumns.ToArray, " AND ")
      ' Accept only column names, brackets, commas and sort directions in the ORDER BY clause.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' For example, strOrderBy "Number DESC" with @Style gives "... WHERE [Style] = @Style ORDER
      ' BY Number DESC".
      If Not String.IsNullOrEmpty(Trim(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

      ' Create the database command for retrieving the records.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15
          ' The parameters are bound only after the SQL text, including the ORDER BY, is complete.
          cmdSelect.Parameters.AddRange(aspParams)

          ' Get the rows.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            dtResult = New clsDtCustomButtons
            daAdapter.Fill(dtResult)
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataTable.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomButtons
    Dim dtResult As clsDtCustomButtons

    ' Returns every row that matches, choosing LIKE or "=" for each parameter by the type of its
    ' value, as GetDataRowLike does.
    Try
      ' Build the WHERE clause.
      Dim alColumns As New List(Of String)
      Dim strSql As String = _
       "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' Only String values become LIKE tests, so a pattern such as "A%" has an effect only when
        ' it is passed as a string.
        If TypeOf sp.Value Is String Then
          alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
        Else
          alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
        End If
      Next
      ' With no parameters, every row is returned.
      If (alColumns.Count > 0) Then strSql &= " WHERE " & Join(alColumns.ToArray, " AND ")

      ' Create the database command for retrieving the records.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          ' Get the rows.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            dtResult = New clsDtCustomButtons
            daAdapter.Fill(dtResult)
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Retrieves data from table "CustomButtons" into a DataTable.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomButtons
    Dim dtResult As clsDtCustomButtons

    ' Pattern filter as in GetDataTableLike, followed by the checked ORDER BY as in
    ' GetDataTableSort.
    Try
      ' Build the WHERE clause and the ORDER BY clause.
      Dim alColumns As New List(Of String)
      Dim strSql As String = _
          "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        If TypeOf sp.Value Is String Then
          alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
        Else
          alColumns.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
        End If
      Next
      ' The WHERE clause is appended before the ORDER BY, as SQL requires.
      If (alColumns.Count > 0) Then strSql &= " WHERE " & Join(alColumns.ToArray, " AND ")
      ' Accept only column names, brackets, commas and sort directions in the ORDER BY clause.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' For example, "Caption ASC" with @Caption = "%Print%" gives "... WHERE [Caption] LIKE
      ' @Caption ORDER BY Caption ASC".
      If Not String.IsNullOrEmpty(Trim(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

      ' Create the database command for retrieving the records.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlCommand(strSql, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          ' Get the rows.
          Using daAdapter As New SqlDataAdapter(cmdSelect)
            dtResult = New clsDtCustomButtons
            ' The filled table goes back to the caller even when it is empty.
            daAdapter.Fill(dtResult)
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
    End Try

    Return dtResult

  End Function

#End Region

End Class
