' Reads and writes rows of the RR_LoginRole table, keyed by LoginID and AppID with a RoleID
' column, using parameterized SQL Server commands. The write methods come in three forms. One
' opens and closes its own connection from Settings.RmsConnectionString, one runs on a connection
' the caller has already opened, and one also binds the command to a caller-supplied transaction
' so it commits or rolls back with other writes. Updates either set RoleID or set any columns the
' caller names through SqlParameter objects, whose names become column names in the SQL text.
' Reads fill the nested typed table and return either the whole table or only its first row. Every
' failure except a thread abort is rethrown as an ApplicationException with the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_LoginRole

#Region "Insert Methods"

    ''' <summary>
    ''' Opens its own connection and runs without a transaction, so the row is committed as soon as
    ''' ExecuteNonQuery returns. Use the transaction overload when the insert must succeed or fail
    ''' together with other changes.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intLoginID As Integer, _
        ByVal intAppID As Integer, _
        ByVal intRoleID As Integer)

      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand

      Try

        strSql = "INSERT INTO [RR_LoginRole] ([LoginID], [AppID], [RoleID]) VALUES (@LoginID, @AppID, @RoleID)"

        ' Each call builds a new SqlConnection. End Using disposes it even when the insert throws,
        ' so a failure never leaves the connection open.
        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          ' Opened explicitly because ExecuteNonQuery requires an open connection.
          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            ' Fifteen seconds, half of SqlCommand's default of 30. A blocked statement past that
            ' limit throws a SqlException, which the Catch below wraps.
            objCommand.CommandTimeout = 15

            objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
            objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
            objCommand.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID

            ' The affected-row count is discarded. A server-side error such as a key or constraint
            ' violation arrives as a SqlException instead.
            objCommand.ExecuteNonQuery()

          End Using

          ' Closes on the success path. Dispose at End Using also closes the connection, so an
          ' exception before this line still releases it.
          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        ' Rethrown unchanged so a thread abort is not turned into an ApplicationException by the
        ' general Catch below.
        Throw

      Catch ex As Exception
        ' Wraps every other failure and keeps the original as InnerException. Callers therefore
        ' see only ApplicationException, with the underlying message appended to the prefix.
        Throw New ApplicationException("clsDbRR_LoginRole.Insert: Error inserting record to table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

    ''' <summary>
    ''' Runs on a connection the caller owns. It must already be open, and this method neither
    ''' opens, closes nor disposes it, so several calls can share one connection. If that connection
    ''' has a transaction in progress, use the overload that takes it, because ADO.NET refuses to
    ''' run a command whose Transaction is unset on such a connection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
        ByVal intLoginID As Integer, _
        ByVal intAppID As Integer, _
        ByVal intRoleID As Integer)

      Dim strSql As String

      Try

        strSql = "INSERT INTO [RR_LoginRole] ([LoginID], [AppID], [RoleID]) VALUES (@LoginID, @AppID, @RoleID)"

        Using objCommand As New SqlCommand(strSql, scConnection)

          objCommand.CommandTimeout = 15

          objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
          objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          objCommand.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID

          objCommand.ExecuteNonQuery()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Insert: Error inserting record to table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

    ''' <summary>
    ''' Binding stTransaction to the command makes the insert part of the caller's unit of work. The
    ''' row is kept only if the caller commits, and stTransaction must belong to scConnection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intLoginID As Integer, _
        ByVal intAppID As Integer, _
        ByVal intRoleID As Integer)

      Dim strSql As String

      Try

        strSql = "INSERT INTO [RR_LoginRole] ([LoginID], [AppID], [RoleID]) VALUES (@LoginID, @AppID, @RoleID)"

        Using objCommand As New SqlCommand(strSql, scConnection, stTransaction)

          objCommand.CommandTimeout = 15

          objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
          objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          objCommand.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID

          objCommand.ExecuteNonQuery()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Insert: Error inserting record to table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

#End Region

#Region "Update Methods"

    ''' <summary>
    ''' Sets RoleID on the rows matching LoginID and AppID. If no row matches, nothing changes and
    ''' no error is raised, because the count from ExecuteNonQuery is ignored.
    ''' </summary>
    Friend Shared Sub Update(ByVal intLoginID As Integer, _
        ByVal intAppID As Integer, _
        ByVal intRoleID As Integer)

      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand

      Try

        ' LoginID and AppID appear only in the WHERE clause. This overload can therefore change a
        ' row's role but never its login or application.
        strSql = "UPDATE [RR_LoginRole] SET [RoleID] = @RoleID WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            objCommand.CommandTimeout = 15

            objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
            objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
            objCommand.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID

            objCommand.ExecuteNonQuery()

          End Using

          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Update: Error updating record in table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

    Friend Shared Sub Update(ByVal intLoginID As Integer, _
          ByVal intAppID As Integer, _
          ByVal ParamArray aspParams As SqlParameter())

      Dim lstColumns As New List(Of String)
      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand

      Try

        For Each spParam As SqlParameter In aspParams
          ' Checked before any SQL is built. The ApplicationException thrown here is caught by the
          ' Catch at the end and wrapped again, so its text follows the "Error updating record"
          ' prefix.
          If Not spParam.ParameterName.StartsWith("@") Then
            Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          End If
          ' TrimStart removes only the leading @ to get the column name. For example, @RoleID with
          ' value 7 yields [RoleID] = @RoleID, while the 7 travels in the parameter, not the text.
          lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "]" & " = " & spParam.ParameterName)
        Next

        ' With @RoleID alone the statement becomes UPDATE [RR_LoginRole] SET [RoleID] = @RoleID
        ' WHERE [LoginID] = @LoginID AND [AppID] = @AppID.
        strSql = "UPDATE [RR_LoginRole] SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            objCommand.CommandTimeout = 15

            ' The key parameters are added before the caller's. A caller parameter named @LoginID
            ' or @AppID would repeat a name already in the collection, and the server rejects a
            ' batch that declares the same variable twice.
            objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
            objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
            ' The caller's SqlParameter objects are added as they are, with whatever SqlDbType and
            ' Value they carry.
            objCommand.Parameters.AddRange(aspParams)

            objCommand.ExecuteNonQuery()

          End Using

          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Update: Error updating record in table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

    ''' <summary>
    ''' Same RoleID update as the self-connecting overload, run on the caller's open connection
    ''' without a transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
        ByVal intLoginID As Integer, _
        ByVal intAppID As Integer, _
        ByVal intRoleID As Integer)

      Dim strSql As String

      Try

        strSql = "UPDATE [RR_LoginRole] SET [RoleID] = @RoleID WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

        Using objCommand As New SqlCommand(strSql, scConnection)

          objCommand.CommandTimeout = 15

          objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
          objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          objCommand.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID

          objCommand.ExecuteNonQuery()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Update: Error updating record in table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

    ''' <summary>
    ''' Builds the SET list exactly as the self-connecting ParamArray overload does, then runs it on
    ''' the caller's open connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
          ByVal intLoginID As Integer, _
          ByVal intAppID As Integer, _
          ByVal ParamArray aspParams As SqlParameter())

      Dim lstColumns As New List(Of String)
      Dim strSql As String

      Try

        For Each spParam As SqlParameter In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then
            Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          End If
          lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "]" & " = " & spParam.ParameterName)
        Next

        strSql = "UPDATE [RR_LoginRole] SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

        Using objCommand As New SqlCommand(strSql, scConnection)

          objCommand.CommandTimeout = 15

          objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
          objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          objCommand.Parameters.AddRange(aspParams)

          objCommand.ExecuteNonQuery()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Update: Error updating record in table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

    ''' <summary>
    ''' Transaction-bound form of the RoleID update. The change becomes permanent only when the
    ''' caller commits stTransaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intLoginID As Integer, _
        ByVal intAppID As Integer, _
        ByVal intRoleID As Integer)

      Dim strSql As String

      Try

        strSql = "UPDATE [RR_LoginRole] SET [RoleID] = @RoleID WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

        Using objCommand As New SqlCommand(strSql, scConnection, stTransaction)

          objCommand.CommandTimeout = 15

          objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
          objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          objCommand.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID

          objCommand.ExecuteNonQuery()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Update: Error updating record in table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

    ''' <summary>
    ''' ParamArray update inside the caller's transaction, so several columns can change in the same
    ''' unit of work as other writes.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intLoginID As Integer, _
        ByVal intAppID As Integer, _
        ByVal ParamArray aspParams As SqlParameter())

      Dim lstColumns As New List(Of String)
      Dim strSql As String

      Try

        For Each spParam As SqlParameter In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then
            Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          End If
          lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "]" & " = " & spParam.ParameterName)
        Next

        strSql = "UPDATE [RR_LoginRole] SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

        Using objCommand As New SqlCommand(strSql, scConnection, stTransaction)

          objCommand.CommandTimeout = 15

          objCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
          objCommand.Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          objCommand.Parameters.AddRange(aspParams)

          objCommand.ExecuteNonQuery()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.Update: Error updating record in table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

    End Sub

#End Region

#Region "Select Methods"

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. The query has
    ''' no WHERE or ORDER BY, so the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDbRR_LoginRole.clsDrRR_LoginRole

      Dim drRecord As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand
      Dim daDataAdapter As SqlDataAdapter
      Dim dtDataTable As clsDbRR_LoginRole.clsDtRR_LoginRole

      Try

        strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            objCommand.CommandTimeout = 15

            daDataAdapter = New SqlDataAdapter(objCommand)

            Using daDataAdapter

              dtDataTable = New clsDbRR_LoginRole.clsDtRR_LoginRole

              Using dtDataTable

                ' Fill loads every row into memory even though only the first is kept.
                daDataAdapter.Fill(dtDataTable)

                ' Guards the empty result. Without it, Rows(0) would throw on an empty table and
                ' the caller would get an ApplicationException instead of Nothing.
                If (dtDataTable.Rows.Count > 0) Then
                  drRecord = dtDataTable.Rows(0)
                End If

              End Using

            End Using

          End Using

          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

      ' Reached only when no exception escaped. drRecord is still Nothing if no row was read.
      Return drRecord

    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDbRR_LoginRole.clsDrRR_LoginRole

      Dim drRecord As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
      Dim lstParamNames As New List(Of String)
      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand
      Dim daDataAdapter As SqlDataAdapter
      Dim dtDataTable As clsDbRR_LoginRole.clsDtRR_LoginRole

      Try

        strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

        For Each spParam As SqlParameter In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then
            Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          End If
          ' Trim removes @ from both ends of the name, unlike the TrimStart used in Update. For a
          ' normal name such as @RoleID the result is the same.
          lstParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
        Next

        ' Skipped when no parameters were passed, so an empty call yields a valid statement
        ' instead of a dangling WHERE.
        If (lstParamNames.Count > 0) Then
          strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
        End If

        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            objCommand.CommandTimeout = 15

            ' The names written into the WHERE text refer to these bound parameters. Each name
            ' must therefore match a column of RR_LoginRole, or the server rejects the query.
            objCommand.Parameters.AddRange(aspParams)

            daDataAdapter = New SqlDataAdapter(objCommand)

            Using daDataAdapter

              dtDataTable = New clsDbRR_LoginRole.clsDtRR_LoginRole

              Using dtDataTable

                daDataAdapter.Fill(dtDataTable)

                If (dtDataTable.Rows.Count > 0) Then
                  drRecord = dtDataTable.Rows(0)
                End If

              End Using

            End Using

          End Using

          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

      Return drRecord

    End Function

    ''' <summary>
    ''' Works like the filtered GetDataRow, except that a parameter whose Value is a String is
    ''' compared with LIKE, so SQL wildcards in it take effect. The choice follows the runtime type
    ''' of Value, not the parameter's SqlDbType.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDbRR_LoginRole.clsDrRR_LoginRole

      Dim drRecord As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
      Dim lstParamNames As New List(Of String)
      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand
      Dim daDataAdapter As SqlDataAdapter
      Dim dtDataTable As clsDbRR_LoginRole.clsDtRR_LoginRole

      Try

        strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

        For Each spParam As SqlParameter In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then
            Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          End If
          ' For example, @RoleID holding the Integer 3 gives [RoleID] = @RoleID, while @RoleID
          ' holding the String "3%" gives [RoleID] LIKE @RoleID. A Nothing or DBNull value is not
          ' a String and takes the = branch.
          If TypeOf spParam.Value Is String Then
            lstParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " LIKE " & spParam.ParameterName)
          Else
            lstParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
          End If
        Next

        If (lstParamNames.Count > 0) Then
          strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
        End If

        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            objCommand.CommandTimeout = 15

            objCommand.Parameters.AddRange(aspParams)

            daDataAdapter = New SqlDataAdapter(objCommand)

            Using daDataAdapter

              dtDataTable = New clsDbRR_LoginRole.clsDtRR_LoginRole

              Using dtDataTable

                daDataAdapter.Fill(dtDataTable)

                If (dtDataTable.Rows.Count > 0) Then
                  drRecord = dtDataTable.Rows(0)
                End If

              End Using

            End Using

          End Using

          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

      Return drRecord

    End Function

    ''' <summary>
    ''' Looks up the row keyed by LoginID and AppID and returns Nothing when none exists. If several
    ''' rows share that key, only the first one read is returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intLoginID As Integer, _
        ByVal intAppID As Integer) As clsDbRR_LoginRole.clsDrRR_LoginRole

      Dim drRecord As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand
      Dim daDataAdapter As SqlDataAdapter
      Dim dtDataTable As clsDbRR_LoginRole.clsDtRR_LoginRole

      Try

        strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            objCommand.CommandTimeout = 15

            ' AddWithValue infers the SqlDbType from the Integer argument, so these bind as int,
            ' the same as the explicit Add calls elsewhere.
            objCommand.Parameters.AddWithValue("@LoginID", intLoginID)
            objCommand.Parameters.AddWithValue("@AppID", intAppID)

            daDataAdapter = New SqlDataAdapter(objCommand)

            Using daDataAdapter

              dtDataTable = New clsDbRR_LoginRole.clsDtRR_LoginRole

              Using dtDataTable

                daDataAdapter.Fill(dtDataTable)

                If (dtDataTable.Rows.Count > 0) Then
                  drRecord = dtDataTable.Rows(0)
                End If

              End Using

            End Using

          End Using

          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

      Return drRecord

    End Function

    ''' <summary>
    ''' Returns every row in a new typed table; an empty result gives an empty table, never Nothing.
    ''' Unlike in the GetDataRow methods, the table is not wrapped in a Using block, because it is
    ''' handed back to the caller, who then owns it.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDbRR_LoginRole.clsDtRR_LoginRole

      Dim dtDataTable As clsDbRR_LoginRole.clsDtRR_LoginRole
      Dim strSql As String
      Dim objConnection As SqlConnection
      Dim objCommand As SqlCommand
      Dim daDataAdapter As SqlDataAdapter

      Try

        strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

        objConnection = New SqlConnection(Settings.RmsConnectionString)

        Using objConnection

          objConnection.Open()

          objCommand = New SqlCommand(strSql, objConnection)

          Using objCommand

            objCommand.CommandTimeout = 15

            daDataAdapter = New SqlDataAdapter(objCommand)

            Using daDataAdapter

              dtDataTable = New clsDbRR_LoginRole.clsDtRR_LoginRole

              daDataAdapter.Fill(dtDataTable)

            End Using

          End Using

          objConnection.Close()

        End Using

      Catch xx As System.Threading.ThreadAbortException
        Throw

      Catch ex As Exception
        Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)

      End Try

      ' Placed after the Try, so any failure has already thrown by this point. dtDataTable is
      ' therefore always assigned when this line runs.
      Return dtDataTable

    End Function

#End Region

End Class
