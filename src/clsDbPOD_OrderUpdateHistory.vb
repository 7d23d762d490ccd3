' Runs parameterized INSERT, UPDATE and SELECT statements against the POD_OrderUpdateHistory
' table, whose columns are ID, LastUpdated and RMSID. Each write comes in three forms: one opens
' its own connection from Settings.RmsConnectionString, one uses an open connection the caller
' supplies, and one also enlists in the caller's transaction. Only the self-connecting forms open
' and close a connection. ParamArray overloads build their SET or WHERE text from the names of the
' SqlParameter objects passed in, so each name must be '@' followed by a column name. Reads fill a
' clsDtPOD_OrderUpdateHistory through a SqlDataAdapter and return either the table or its first
' row. Any failure other than ThreadAbortException is rethrown as an ApplicationException that
' carries the original message and keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbPOD_OrderUpdateHistory

#Region "     Insert     "

  ''' <summary>
  ''' Insert a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Insert(intID As Integer, dtLastUpdated As Nullable(Of DateTime), intRMSID As Integer)
    Try
      'Insert query.
      Dim strQuery As String = "INSERT INTO [POD_OrderUpdateHistory] " &
                                  "([ID], " &
                                  "[LastUpdated], " &
                                  "[RMSID]) " &
                                "VALUES " &
                                  "(@ID, " &
                                  "@LastUpdated, " &
                                  "@RMSID)"
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        ' The connection is opened and disposed inside this call, so the insert commits on its own
        ' and shares no transaction with other work the caller is doing.
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          ' CommandTimeout is in seconds, so a statement still running after 15 seconds fails and
          ' reaches the wrapping catch below.
          scCommand.CommandTimeout = 15
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' A parameter whose Value is Nothing counts as not supplied, and the server rejects the
          ' statement. DBNull.Value is what stores SQL NULL in LastUpdated.
          If dtLastUpdated Is Nothing Then
            scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          End If
          scCommand.Parameters.Add("@RMSID", SqlDbType.Int).Value = intRMSID
          scCommand.ExecuteNonQuery()
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' ThreadAbortException is rethrown unchanged so that it is not wrapped in the
      ' ApplicationException by the general handler below.
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException, so callers can still inspect the
      ' underlying error, such as a duplicate ID.
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Insert: Error inserting record to table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Insert a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Insert(scConnection As SqlClient.SqlConnection, intID As Integer, dtLastUpdated As Nullable(Of DateTime), intRMSID As Integer)
    ' The caller owns scConnection: it must already be open, and it is left open here so several
    ' statements can run on one connection.
    Try
      'Insert query.
      Dim strQuery As String = "INSERT INTO [POD_OrderUpdateHistory] " &
                                  "([ID], " &
                                  "[LastUpdated], " &
                                  "[RMSID]) " &
                                "VALUES " &
                                  "(@ID, " &
                                  "@LastUpdated, " &
                                  "@RMSID)"
      'Command object.
      Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        If dtLastUpdated Is Nothing Then
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        scCommand.Parameters.Add("@RMSID", SqlDbType.Int).Value = intRMSID
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Insert: Error inserting record to table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Insert a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Insert(scConnection As SqlClient.SqlConnection,
                                     stTransaction As SqlClient.SqlTransaction,
                                     intID As Integer,
                                     dtLastUpdated As Nullable(Of DateTime),
                                     intRMSID As Integer)
    ' Passing stTransaction to the command makes the insert commit or roll back with the caller's
    ' other work. ADO.NET also requires this whenever the connection has a pending local
    ' transaction.
    Try
      'Insert query.
      Dim strQuery As String = "INSERT INTO [POD_OrderUpdateHistory] " &
                                  "([ID], " &
                                  "[LastUpdated], " &
                                  "[RMSID]) " &
                                "VALUES " &
                                  "(@ID, " &
                                  "@LastUpdated, " &
                                  "@RMSID)"
      'Command object.
      Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        If dtLastUpdated Is Nothing Then
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        scCommand.Parameters.Add("@RMSID", SqlDbType.Int).Value = intRMSID
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Insert: Error inserting record to table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

#End Region
#Region "     Update     "

  ''' <summary>
  ''' Update a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Update(intID As Integer, dtLastUpdated As Nullable(Of DateTime), intRMSID As Integer)
    ' Only the row whose ID is intID gets these three values.
    Try
      'Update query.
      Dim strQuery As String = "UPDATE [POD_OrderUpdateHistory] SET " &
                                  "[ID] = @ID, " &
                                  "[LastUpdated] = @LastUpdated, " &
                                  "[RMSID] = @RMSID WHERE [ID] = @ID"
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        ' This opens a fresh connection for a single UPDATE, so the change is committed as soon as
        ' ExecuteNonQuery returns.
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          scCommand.CommandTimeout = 15
          ' A single @ID parameter serves both the SET list and the WHERE clause, so SET [ID] =
          ' @ID writes back the value the row already has. The ID column never changes through
          ' this overload.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          If dtLastUpdated Is Nothing Then
            scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          End If
          scCommand.Parameters.Add("@RMSID", SqlDbType.Int).Value = intRMSID
          ' If no row has the given ID, the statement changes nothing and no error is raised. The
          ' affected-row count is discarded.
          scCommand.ExecuteNonQuery()
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Update: Error updating record in table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Update(ParamArray aspParams() As SqlClient.SqlParameter)
    Try
      'Update query.
      Dim alColumns As New List(Of String)
      ' Each parameter name becomes one SET term. For example, @RMSID with value 7 gives "[RMSID]
      ' = @RMSID". The SQL text holds only names, and values travel as parameters.
      For Each spParam As SqlClient.SqlParameter In aspParams
        'Check that parameter name has a leading '@'.
        If Not spParam.ParameterName.StartsWith("@") Then
          ' This exception is thrown inside the Try, so the catch below wraps it a second time.
          ' The caller sees the Update prefix followed by this text.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' TrimStart removes only leading '@' characters. For example, "@LastUpdated" yields the
        ' column [LastUpdated].
        alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      ' Like the fixed overload, this sets only the row with the given @ID. Without an @ID
      ' parameter there is no WHERE clause, so the listed columns are set on every row.
      Dim strQuery As String = "UPDATE [POD_OrderUpdateHistory] SET " & String.Join(", ", alColumns.ToArray()) & If(alColumns.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        ' Column names come from the parameter names, so a name that matches no column fails at
        ' ExecuteNonQuery. That failure surfaces as the wrapped ApplicationException.
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          scCommand.CommandTimeout = 15
          ' The caller's own parameter objects are attached to this command, so their Value,
          ' SqlDbType and Size settings are sent exactly as built.
          scCommand.Parameters.AddRange(aspParams)
          scCommand.ExecuteNonQuery()
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Update: Error updating record in table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Update(scConnection As SqlClient.SqlConnection,
                                     intID As Integer,
                                     dtLastUpdated As Nullable(Of DateTime),
                                     intRMSID As Integer)
    ' This behaves like the self-connecting overload, but runs on the caller's open connection and
    ' leaves it open afterwards.
    Try
      'Update query.
      Dim strQuery As String = "UPDATE [POD_OrderUpdateHistory] SET " &
                                  "[ID] = @ID, " &
                                  "[LastUpdated] = @LastUpdated, " &
                                  "[RMSID] = @RMSID WHERE [ID] = @ID"
      'Command object.
      Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
        scCommand.CommandTimeout = 15
        ' Here too a single @ID parameter fills both the SET and the WHERE clause, so only the row
        ' with this ID is changed and its ID stays the same.
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        If dtLastUpdated Is Nothing Then
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        scCommand.Parameters.Add("@RMSID", SqlDbType.Int).Value = intRMSID
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Update: Error updating record in table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Update(scConnection As SqlClient.SqlConnection,
                                     ParamArray aspParams() As SqlClient.SqlParameter)
    ' The SET list is built from parameter names as in the self-connecting ParamArray overload,
    ' but the command runs on the caller's open connection.
    Try
      'Update query.
      Dim alColumns As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        'Check that parameter name has a leading '@'.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      ' The WHERE test is an exact text match on "[ID] = @ID", so only a parameter named exactly
      ' "@ID" limits the update. For example, params @RMSID and @ID give "SET [RMSID] = @RMSID,
      ' [ID] = @ID WHERE [ID] = @ID".
      Dim strQuery As String = "UPDATE [POD_OrderUpdateHistory] SET " & String.Join(", ", alColumns.ToArray()) & If(alColumns.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
      'Command object.
      Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
        scCommand.CommandTimeout = 15
        ' Parameters are attached in the order the caller passed them. With SqlClient they bind by
        ' name, so their order does not need to match the SET list.
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Update: Error updating record in table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Update(scConnection As SqlClient.SqlConnection,
                                     stTransaction As SqlClient.SqlTransaction,
                                     intID As Integer,
                                     dtLastUpdated As Nullable(Of DateTime),
                                     intRMSID As Integer)
    ' This is the transactional form of the fixed three-column update. The command is tied to
    ' stTransaction, so the change is kept only if the caller commits.
    Try
      'Update query.
      Dim strQuery As String = "UPDATE [POD_OrderUpdateHistory] SET " &
                                  "[ID] = @ID, " &
                                  "[LastUpdated] = @LastUpdated, " &
                                  "[RMSID] = @RMSID WHERE [ID] = @ID"
      'Command object.
      Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' The single @ID parameter is used in both SET and WHERE, so the update targets exactly
        ' the row whose ID is intID.
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        If dtLastUpdated Is Nothing Then
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        scCommand.Parameters.Add("@RMSID", SqlDbType.Int).Value = intRMSID
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Update: Error updating record in table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Overloads Shared Sub Update(scConnection As SqlClient.SqlConnection,
                                     stTransaction As SqlClient.SqlTransaction,
                                     ParamArray aspParams() As SqlClient.SqlParameter)
    ' This is the transactional form of the ParamArray update. The same naming rules apply, and
    ' the change commits or rolls back with stTransaction.
    Try
      'Update query.
      Dim alColumns As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        'Check that parameter name has a leading '@'.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      ' If no parameter is named exactly "@ID", the statement has no WHERE clause and the listed
      ' columns are set on every row inside the transaction.
      Dim strQuery As String = "UPDATE [POD_OrderUpdateHistory] SET " & String.Join(", ", alColumns.ToArray()) & If(alColumns.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
      'Command object.
      Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.Update: Error updating record in table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
  End Sub

#End Region
#Region "     SelectQuery     "

  ''' <summary>
  ''' Return typed datarow from table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDrPOD_OrderUpdateHistory
    ' drRow starts as Nothing, so an empty table makes this function return Nothing rather than
    ' throw.
    Dim drRow As clsDrPOD_OrderUpdateHistory = Nothing
    ' The query has no WHERE and no ORDER BY, so this returns whichever row the server happens to
    ' deliver first.
    Try
      'Query.
      Dim strQuery As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          scCommand.CommandTimeout = 15
          'Adapter object.
          Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
            Using dtTable As New clsDtPOD_OrderUpdateHistory
              'Fill table.
              daAdapter.Fill(dtTable)
              ' When the table has rows, only the first one is kept and any further rows are
              ' discarded.
              If dtTable.Rows.Count > 0 Then
                'Extract typed row from table.
                drRow = dtTable.Rows(0)
              End If
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
    Return drRow
  End Function

  ''' <summary>
  ''' Return typed datarow from table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Shared Function GetDataRow(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOD_OrderUpdateHistory
    ' drRow stays Nothing when no row matches the filter, so callers must test the result for
    ' Nothing.
    Dim drRow As clsDrPOD_OrderUpdateHistory = Nothing
    Try
      'Build filter.
      Dim alFilter As New List(Of String)
      'Query.
      Dim strQuery As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
      ' Each parameter adds one equality test, and the tests are joined with AND. For example,
      ' @ID=5 and @RMSID=7 give "WHERE [ID] = @ID AND [RMSID] = @RMSID".
      For Each spParam As SqlClient.SqlParameter In aspParams
        'Check that parameter name has a leading '@'.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes '@' from both ends of the name, while the Update overloads use TrimStart,
        ' which removes only leading ones.
        alFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With no parameters there is no WHERE clause, and the result matches the parameterless
      ' GetDataRow.
      If alFilter.Count > 0 Then
        strQuery &= " WHERE " & Join(alFilter.ToArray(), " AND ")
      End If
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          scCommand.CommandTimeout = 15
          ' The filter text refers to the parameters by name, so each value is bound here rather
          ' than written into the SQL.
          scCommand.Parameters.AddRange(aspParams)
          'Adapter object.
          Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
            Using dtTable As New clsDtPOD_OrderUpdateHistory
              'Fill table.
              daAdapter.Fill(dtTable)
              If dtTable.Rows.Count > 0 Then
                'Extract typed row from table.
                drRow = dtTable.Rows(0)
              End If
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
    Return drRow
  End Function

  ''' <summary>
  ''' Return typed datarow from table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOD_OrderUpdateHistory
    ' This follows GetDataRow, but string values are matched with LIKE. Callers can therefore pass
    ' SQL wildcards such as '%' or '_' in the value.
    Dim drRow As clsDrPOD_OrderUpdateHistory = Nothing
    Try
      'Build filter.
      Dim alFilter As New List(Of String)
      'Query.
      Dim strQuery As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        'Check that parameter name has a leading '@'.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The choice depends on the runtime type of Value. A String gives LIKE, while any other
        ' value, including Nothing or DBNull, gives '='.
        If TypeOf spParam.Value Is String Then
          ' For example, @RMSID with the string value "12%" gives "[RMSID] LIKE @RMSID", which
          ' matches any value whose text starts with 12.
          alFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          alFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      ' The terms are joined with AND, so a row must satisfy every LIKE and equality test. With no
      ' parameters, every row is eligible.
      If alFilter.Count > 0 Then
        strQuery &= " WHERE " & Join(alFilter.ToArray(), " AND ")
      End If
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)
          'Adapter object.
          Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
            Using dtTable As New clsDtPOD_OrderUpdateHistory
              'Fill table.
              daAdapter.Fill(dtTable)
              ' Only the first matching row is returned. With no ORDER BY, which row comes first
              ' when several match is up to the server.
              If dtTable.Rows.Count > 0 Then
                'Extract typed row from table.
                drRow = dtTable.Rows(0)
              End If
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
    Return drRow
  End Function

  ''' <summary>
  ''' Return typed datatable from table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDtPOD_OrderUpdateHistory
    ' dtTable has no initial value, but it is always assigned before Fill. Any earlier failure
    ' throws, so the Return is reached only after the table exists.
    Dim dtTable As clsDtPOD_OrderUpdateHistory
    Try
      'Query.
      Dim strQuery As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        ' The whole table is read into memory in one Fill, with no filter and no ORDER BY.
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          scCommand.CommandTimeout = 15
          'Adapter object.
          Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
            ' The typed table is created here and returned to the caller without being disposed,
            ' so the caller owns it.
            dtTable = New clsDtPOD_OrderUpdateHistory
            'Fill table.
            daAdapter.Fill(dtTable)
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
    Return dtTable
  End Function

  ''' <summary>
  ''' Return typed datatable from table "POD_OrderUpdateHistory".
  ''' </summary>
  Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtPOD_OrderUpdateHistory
    Dim dtTable As clsDtPOD_OrderUpdateHistory
    ' strOrderBy is joined directly into the SQL text, so this check is what keeps the ORDER BY
    ' clause limited to names, directions and commas.
    Try
      'Check that the sort expression holds only column names, directions and separators.
      If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
        ' Each term is a plain word or a bracketed name (letters, digits, underscore, spaces),
        ' optionally dot-qualified, with optional ASC or DESC in any case. For example,
        ' "[LastUpdated] DESC, ID" passes. Nothing, an empty string or "ID;X" is rejected, and the
        ' catch below then wraps the rejection.
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      'Query.
      Dim strQuery As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory] ORDER BY " & strOrderBy
      'Connection object.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        'Command object.
        Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
          scCommand.CommandTimeout = 15
          'Adapter object.
          Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
            ' The rows arrive in the order given by strOrderBy. Column names that pass the check
            ' but do not exist fail at Fill.
            dtTable = New clsDtPOD_OrderUpdateHistory
            'Fill table.
            daAdapter.Fill(dtTable)
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
    End Try
    Return dtTable
  End Function

#End Region

End Class
