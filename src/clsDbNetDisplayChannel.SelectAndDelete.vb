' Deletes NetDisplayChannel rows by ID and filters rows already loaded into a typed table in
' memory. The three Delete overloads send the same parameterized DELETE. The first opens and
' disposes its own connection. The second uses a caller-owned open connection. The third also
' enlists the command in the caller's transaction. The two lookup functions turn name/value
' parameters into a DataTable filter expression and run Select on it. Every method rethrows
' ThreadAbortException unchanged and wraps any other error in an ApplicationException that keeps
' the original as its inner exception.
Partial Friend NotInheritable Class clsDbNetDisplayChannel

  ''' <summary>
  ''' Delete a row from the table
  ''' </summary>
  ''' <param name="intID">ID</param>
  Friend Shared Sub Delete(ByVal intID As Integer)
    Try
      Const strSQL As String = "DELETE FROM [NetDisplayChannel] WHERE [ID] = @ID"

      ' Each call opens its own connection from the configured connection string, so the delete
      ' commits on its own and cannot join a caller's transaction.
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
          ' Timeout is in seconds. An ID with no matching row deletes nothing and raises no error,
          ' because the affected-row count is not checked.
          cmCommand.CommandTimeout = 15
          cmCommand.Parameters.AddWithValue("@ID", intID)
          cmCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using
    Catch excError As Threading.ThreadAbortException
      Throw
    Catch excError As Exception
      Throw New ApplicationException("clsDbNetDisplayChannel.Delete: Error deleting data from table ""NetDisplayChannel"": " & _
        excError.Message, excError)
    End Try
  End Sub
  ''' <summary>
  ''' Delete a row from the table
  ''' </summary>
  ''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
  ''' <param name="intID">ID</param>
  Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)
    Try
      Const strSQL As String = "DELETE FROM [NetDisplayChannel] WHERE [ID] = @ID"

      ' The caller must pass an already open connection. It is neither opened nor closed here.
      Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        cmCommand.CommandTimeout = 15
        cmCommand.Parameters.AddWithValue("@ID", intID)
        cmCommand.ExecuteNonQuery()
      End Using
    Catch excError As Threading.ThreadAbortException
      Throw
    Catch excError As Exception
      Throw New ApplicationException("clsDbNetDisplayChannel.Delete: Error deleting data from table ""NetDisplayChannel"": " & _
        excError.Message, excError)
    End Try
  End Sub
  ''' <summary>
  ''' Delete a row from the table
  ''' </summary>
  ''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
  ''' <param name="stTransaction">The <see cref="SqlClient.SqlTransaction" /> to use, or NULL if not participating in a transaction</param>
  ''' <param name="intID">ID</param>
  Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
    Try
      Const strSQL As String = "DELETE FROM [NetDisplayChannel] WHERE [ID] = @ID"

      ' ADO.NET requires a command on a connection with a pending transaction to carry that
      ' transaction, so pass it here whenever one is open. Commit or rollback stays with the
      ' caller.
      Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        cmCommand.CommandTimeout = 15
        cmCommand.Parameters.AddWithValue("@ID", intID)
        cmCommand.ExecuteNonQuery()
      End Using
    Catch excError As Threading.ThreadAbortException
      Throw
    Catch excError As Exception
      Throw New ApplicationException("clsDbNetDisplayChannel.Delete: Error deleting data from table ""NetDisplayChannel"": " & _
        excError.Message, excError)
    End Try
  End Sub

  #Region "Filtering Functions"
    ''' <summary>
    ''' Performs manual filtering on a datatable to return a sinle row
    ''' </summary>
    ''' <param name="dtTable">Datatable to filter</param>
    ''' <param name="aspParams">Filter combinations</param>
    ''' <returns>clsDrNetDisplayChannel</returns>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtNetDisplayChannel, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNetDisplayChannel
      Dim aryWhere As New List(Of String)
      Try
        ' Builds a DataTable expression, not SQL. The parameter name without its leading '@'
        ' becomes the column name, and the terms are joined with AND. Example: @Name = "O'Neil"
        ' and @ID = 5 give "Name = 'O''Neil' AND ID = 5".
        For Each spParam As SqlClient.SqlParameter In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          If TypeOf spParam.Value Is String Then
            ' Doubling single quotes keeps a value that contains quotes inside the expression's
            ' string literal.
            aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
          ElseIf TypeOf spParam.Value Is Boolean Then
            ' The Boolean is concatenated as text, so the filter compares against 'True' or
            ' 'False'.
            aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
          ElseIf TypeOf spParam.Value Is Date Then
            ' Dates use invariant-culture formatting inside the #...# date delimiters, so the
            ' filter does not depend on the machine's regional settings.
            aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
          ElseIf IsNumeric(spParam.Value) Then
            ' Invariant culture keeps the decimal separator as '.' whatever the current culture
            ' is. Strings were already caught above, so numeric-looking strings are compared as
            ' text.
            aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
          Else
            Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
          End If
        Next
        ' With no parameters the joined filter is empty, and Select then returns every row, so
        ' this function yields the table's first row.
        Dim dr() As clsDrNetDisplayChannel = CType(dtTable.Select(String.Join(" AND ", aryWhere.ToArray)), clsDrNetDisplayChannel())
        ' Returns Nothing instead of throwing when no row matches. Only the first of several
        ' matches is returned.
        If dr Is Nothing OrElse dr.Length = 0 Then
          Return Nothing
        Else
          Return dr(0)
        End If
      Catch excError As Threading.ThreadAbortException
        Throw
      Catch excError As Exception
        Throw New ApplicationException("clsDbNetDisplayChannel.LookupDataRowFromTable: Error filtering data in table ""NetDisplayChannel"": " & _
         excError.Message, excError)
      End Try
    End Function
    ''' <summary>
    ''' Performs manual filtering on a datatable to return matching rows, or a new datatable if now rows match
    ''' </summary>
    ''' <param name="dtTable">Datatable to filter</param>
    ''' <param name="aspParams">Filter combinations</param>
    ''' <returns>clsDtNetDisplayChannel</returns>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtNetDisplayChannel, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNetDisplayChannel
      Dim aryWhere As New List(Of String)
      Try
        ' The result is a fresh table, so the caller's table is left unchanged, and no match
        ' yields an empty table rather than Nothing.
        Dim dtResult As New clsDtNetDisplayChannel

        For Each spParam As SqlClient.SqlParameter In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          If TypeOf spParam.Value Is String Then
            aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
          ElseIf TypeOf spParam.Value Is Boolean Then
            aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
          ElseIf TypeOf spParam.Value Is Date Then
            aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
          ElseIf IsNumeric(spParam.Value) Then
            aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
          Else
            Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
          End If

        Next
        Dim dr() As clsDrNetDisplayChannel = CType(dtTable.Select(String.Join(" AND ", aryWhere.ToArray)), clsDrNetDisplayChannel())
        If dr IsNot Nothing Then
          For Each drRow As clsDrNetDisplayChannel In dr
            ' ImportRow copies each row with its values and row state into dtResult. The source
            ' row stays in dtTable.
            dtResult.ImportRow(drRow)
          Next
        End If
        Return dtResult
      Catch excError As Threading.ThreadAbortException
        Throw
      Catch excError As Exception
        Throw New ApplicationException("clsDbNetDisplayChannel.LookupDataTableFromTable: Error filtering data in table ""NetDisplayChannel"": " & _
         excError.Message, excError)
      End Try
    End Function
  #End Region

End Class
