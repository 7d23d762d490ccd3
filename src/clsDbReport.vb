' Reads and writes rows of the SQL Server [Report] table through shared Insert, Update and
' GetDataRow overloads that differ mainly in who owns the connection. Overloads with no connection
' argument open their own connection from Settings.RmsConnectionString and close it when done.
' Overloads that take an SqlConnection expect it to be open already and leave it open. Those that
' also take an SqlTransaction enlist every command in it, so the work commits or rolls back with
' the caller's other statements. Every command is parameterized, runs with a 15-second timeout,
' and stores a Nothing settings string as NULL; any failure other than a thread abort is rethrown
' as an ApplicationException that names the method and table and keeps the original as its inner
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReport

#Region " Insert "

  ''' <summary>
  ''' Insert new record into table "Report"
  ''' </summary>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  ''' <returns>[ID]</returns>
  ''' <remarks>Automatically retrieves automatically incremented value for [ID]</remarks>
  Friend Shared Function Insert(strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer) As Integer
    ' Covers both the insert and the identity read, so a failure in either surfaces as the single
    ' ApplicationException below.
    Try
      ' [ID] is left out of the column list so the server assigns it, and every value travels as a
      ' parameter rather than as text in the SQL.
      Dim strSQL = "INSERT INTO [Report] ([ReportFilename], [Description], [Settings], [StoreID]) " & _
       "VALUES (@ReportFilename, @Description, @Settings, @StoreID)"

      ' This method owns the connection, and both commands must run on it because @@Identity only
      ' reports values generated in the session that did the insert.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          ' CommandTimeout is in seconds; a statement still running after 15 raises a
          ' SqlException, which is wrapped below.
          scCommand.CommandTimeout = 15

          scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
          scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          ' A parameter whose Value is Nothing is treated by SqlClient as not supplied, and the
          ' statement fails, so a missing settings string is sent as DBNull to store SQL NULL.
          ' ReportFilename and Description get no such mapping, so callers must pass non-Nothing
          ' values for them.
          If strSettings Is Nothing Then
            scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
          End If
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          ' The affected-row count is ignored; a constraint violation or type mismatch throws
          ' instead and ends up in the wrapped error.
          scCommand.ExecuteNonQuery()
        End Using

        ' A second round trip on the same session reads the identity value the insert just
        ' generated.
        Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
          scCommand.CommandTimeout = 15

          ' ExecuteScalar returns a numeric value that CInt narrows to Integer; if the session
          ' generated no identity, the result is DBNull and CInt throws, which surfaces as the
          ' wrapped error.
          Insert = CInt(scCommand.ExecuteScalar())
        End Using

        ' On success the connection is closed explicitly; on an exception, the Using block's
        ' disposal closes it instead.
        scConnection.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      ' A thread abort is rethrown as is, so the general handler below does not bury it inside an
      ' ApplicationException.
      Throw
    Catch caught As Exception
      ' The message prefixes the method and table so callers can log it without unwrapping, while
      ' the inner exception keeps the original error and its stack.
      Throw New ApplicationException("clsDbReport.Insert: Error inserting record to table ""Report"": " & caught.Message, caught)
    End Try
  End Function

  ''' <summary>
  ''' Insert new record into table "Report"
  ''' </summary>
  ''' <param name="intID">[ID]</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  Friend Shared Sub Insert(intID As Integer, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer)
    Try
      ' The caller supplies [ID]. Where [ID] is an identity column, as the remarks on the
      ' returning overloads describe, SQL Server rejects an explicit value unless IDENTITY_INSERT
      ' is on for the session.
      Dim strSQL = "INSERT INTO [Report] ([ID], [ReportFilename], [Description], [Settings], [StoreID]) " & _
       "VALUES (@ID, @ReportFilename, @Description, @Settings, @StoreID)"

      ' This overload owns its own connection, and since nothing is read back, no identity query
      ' follows the insert.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15

          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
          scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          If strSettings Is Nothing Then
            scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
          End If
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Insert: Error inserting record to table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

  ''' <summary>
  ''' Insert new record into table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  ''' <returns>[ID]</returns>
  ''' <remarks>Automatically retrieves automatically incremented value for [ID]</remarks>
  Friend Shared Function Insert(scConnection As SqlConnection, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer) As Integer
    ' Uses the caller's connection, which must already be open; this method neither opens nor
    ' closes it, so the caller can keep using it for further statements.
    Try
      Dim strSQL = "INSERT INTO [Report] ([ReportFilename], [Description], [Settings], [StoreID]) " & _
       "VALUES (@ReportFilename, @Description, @Settings, @StoreID)"

      ' When the connection has a pending local transaction, SqlClient refuses to run a command
      ' that lacks that transaction, so callers inside a transaction must use the overload that
      ' takes an SqlTransaction.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
        scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        If strSettings Is Nothing Then
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
        End If
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.ExecuteNonQuery()
      End Using

      ' Runs on the same connection, and so in the same session, as the insert, which is what lets
      ' @@Identity return this row's ID.
      Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
        scCommand.CommandTimeout = 15

        Insert = CInt(scCommand.ExecuteScalar())
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Insert: Error inserting record to table ""Report"": " & caught.Message, caught)
    End Try
  End Function

  ''' <summary>
  ''' Insert new record into table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="intID">[ID]</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  Friend Shared Sub Insert(scConnection As SqlConnection, intID As Integer, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer)
    ' Inserts into the caller's open connection with an explicit ID, under the same
    ' identity-column rule as the self-connecting explicit-ID overload.
    Try
      Dim strSQL = "INSERT INTO [Report] ([ID], [ReportFilename], [Description], [Settings], [StoreID]) " & _
       "VALUES (@ID, @ReportFilename, @Description, @Settings, @StoreID)"

      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
        scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        If strSettings Is Nothing Then
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
        End If
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Insert: Error inserting record to table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

  ''' <summary>
  ''' Insert new record into table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="stTransaction">SQLTransaction Object</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  ''' <returns>[ID]</returns>
  ''' <remarks>Automatically retrieves automatically incremented value for [ID]</remarks>
  Friend Shared Function Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer) As Integer
    ' Both commands below carry stTransaction, so the new row stays uncommitted until the caller
    ' commits, and a rollback removes it even though an ID has already been returned.
    Try
      Dim strSQL = "INSERT INTO [Report] ([ReportFilename], [Description], [Settings], [StoreID]) " & _
       "VALUES (@ReportFilename, @Description, @Settings, @StoreID)"

      ' The transaction must belong to scConnection; SqlClient raises an error when they don't
      ' match.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
        scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        If strSettings Is Nothing Then
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
        End If
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.ExecuteNonQuery()
      End Using

      ' Runs inside the same transaction, so the identity read sees the session's own uncommitted
      ' insert.
      Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        ' The returned ID is final only once the caller commits; after a rollback it refers to no
        ' row.
        Insert = CInt(scCommand.ExecuteScalar())
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Insert: Error inserting record to table ""Report"": " & caught.Message, caught)
    End Try
  End Function

  ''' <summary>
  ''' Insert new record into table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="stTransaction">SQLTransaction Object</param>
  ''' <param name="intID">[ID]</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  Friend Shared Sub Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer)
    ' Inserts with an explicit ID inside the caller's transaction; nothing is returned, and the
    ' caller decides whether to commit or roll back.
    Try
      Dim strSQL = "INSERT INTO [Report] ([ID], [ReportFilename], [Description], [Settings], [StoreID]) " & _
       "VALUES (@ID, @ReportFilename, @Description, @Settings, @StoreID)"

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
        scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        If strSettings Is Nothing Then
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
        End If
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Insert: Error inserting record to table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

#End Region

#Region " Update "

  ''' <summary>
  ''' Update existing record in table "Report"
  ''' </summary>
  ''' <param name="intID">[ID]</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  Friend Shared Sub Update(intID As Integer, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer)
    ' Overwrites all four data columns of the row whose [ID] matches; to change only some columns,
    ' use the ParamArray overload.
    Try
      ' If no row has the given ID, the statement affects zero rows and no error is raised,
      ' because the count from ExecuteNonQuery is ignored.
      Dim strSQL = "UPDATE [Report] SET " & _
       "[ReportFilename] = @ReportFilename, " & _
       "[Description] = @Description, " & _
       "[Settings] = @Settings, " & _
       "[StoreID] = @StoreID" & _
       " WHERE [ID] = @ID"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15

          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
          scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          ' Uses the same Nothing-to-DBNull mapping as the inserts, so passing Nothing clears the
          ' stored settings.
          If strSettings Is Nothing Then
            scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
          End If
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Update: Error updating record in table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

  ''' <summary>
  ''' Update existing record in table "Report"
  ''' </summary>
  ''' <param name="intID">[ID]</param>
  ''' <param name="aspParams">array of SqlParameters</param>
  ''' <remarks>One or more elements of array should correspond to table columns (parameter names must match column names).</remarks>
  Friend Shared Sub Update(intID As Integer, ParamArray aspParams() As SqlParameter)
    ' Collects one "[column] = @param" fragment for each supplied parameter.
    Dim lstFields As New List(Of String)

    Try
      For Each Param In aspParams
        ' The leading '@' is required because each name serves both as the SQL placeholder and,
        ' once stripped, as the column name.
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If

        ' For example, parameters named @Description and @StoreID produce the fragments
        ' "[Description] = @Description" and "[StoreID] = @StoreID".
        lstFields.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next

      ' With the example above, this yields UPDATE [Report] SET [Description] = @Description,
      ' [StoreID] = @StoreID WHERE [ID] = @ID. An empty array leaves nothing after SET, which the
      ' server rejects, and the error arrives wrapped.
      Dim strSQL = "UPDATE [Report] SET " & String.Join(", ", lstFields.ToArray) & _
       " WHERE [ID] = @ID"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15

          ' @ID is added here, so a supplied parameter also named @ID would duplicate it and the
          ' command fails; the key itself cannot be changed through this overload.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' The supplied SqlParameter objects join this command's collection, and SqlClient does
          ' not let a parameter belong to two collections, so passing the same instances to
          ' another command raises an error.
          scCommand.Parameters.AddRange(aspParams)
          scCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Update: Error updating record in table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

  ''' <summary>
  ''' Update existing record in table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="intID">[ID]</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  Friend Shared Sub Update(scConnection As SqlConnection, intID As Integer, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer)
    ' Performs the same full-column overwrite as the self-connecting overload, on the caller's
    ' open connection, which stays open afterwards.
    Try
      Dim strSQL = "UPDATE [Report] SET " & _
       "[ReportFilename] = @ReportFilename, " & _
       "[Description] = @Description, " & _
       "[Settings] = @Settings, " & _
       "[StoreID] = @StoreID" & _
       " WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
        scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        If strSettings Is Nothing Then
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
        End If
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Update: Error updating record in table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

  ''' <summary>
  ''' Update existing record in table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="intID">[ID]</param>
  ''' <param name="aspParams">array of SqlParameters</param>
  ''' <remarks>One or more elements of array should correspond to table columns (parameter names must match column names).</remarks>
  Friend Shared Sub Update(scConnection As SqlConnection, intID As Integer, ParamArray aspParams() As SqlParameter)
    Dim lstFields As New List(Of String)

    Try
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If

        lstFields.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next

      ' Produces the same dynamic SQL as the self-connecting ParamArray overload, including the
      ' failure on an empty array and on a duplicate @ID.
      Dim strSQL = "UPDATE [Report] SET " & String.Join(", ", lstFields.ToArray) & _
       " WHERE [ID] = @ID"

      ' Runs on the caller's open connection with no transaction, so it fails if that connection
      ' has a pending local transaction.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Update: Error updating record in table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

  ''' <summary>
  ''' Update existing record in table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="stTransaction">SQLTransaction Object</param>
  ''' <param name="intID">[ID]</param>
  ''' <param name="strReportFilename">[ReportFilename]</param>
  ''' <param name="strDescription">[Description]</param>
  ''' <param name="strSettings">[Settings]</param>
  ''' <param name="intStoreID">[StoreID]</param>
  Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer, strReportFilename As String, strDescription As String, strSettings As String, intStoreID As Integer)
    ' Performs the full-column update inside the caller's transaction; other sessions see the
    ' change only after commit, subject to their isolation level.
    Try
      Dim strSQL = "UPDATE [Report] SET " & _
       "[ReportFilename] = @ReportFilename, " & _
       "[Description] = @Description, " & _
       "[Settings] = @Settings, " & _
       "[StoreID] = @StoreID" & _
       " WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ReportFilename", SqlDbType.NVarChar).Value = strReportFilename
        scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        If strSettings Is Nothing Then
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Settings", SqlDbType.NVarChar).Value = strSettings
        End If
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Update: Error updating record in table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

  ''' <summary>
  ''' Update existing record in table "Report"
  ''' </summary>
  ''' <param name="scConnection">SqlConnection Object</param>
  ''' <param name="stTransaction">SQLTransaction Object</param>
  ''' <param name="intID">[ID]</param>
  ''' <param name="aspParams">array of SqlParameters</param>
  ''' <remarks>One or more elements of array should correspond to table columns (parameter names must match column names).</remarks>
  Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer, ParamArray aspParams() As SqlParameter)
    Dim lstFields As New List(Of String)

    Try
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If

        lstFields.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next

      ' Builds the same SET list as the other ParamArray overloads; the command below is enlisted
      ' in stTransaction.
      Dim strSQL = "UPDATE [Report] SET " & String.Join(", ", lstFields.ToArray) & _
       " WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.Update: Error updating record in table ""Report"": " & caught.Message, caught)
    End Try
  End Sub

#End Region

#Region " Get Data "

  ''' <summary>
  ''' Get data from [Report] table
  ''' </summary>
  ''' <returns>clsDrReport object representing data found, if any. Returns nothing if no data found.</returns>
  Friend Shared Function GetDataRow() As clsDrReport
    ' Starts as Nothing, so an empty table yields Nothing rather than an error.
    GetDataRow = Nothing

    Try
      ' There is no WHERE or ORDER BY, so every row is fetched, the first one the server returns
      ' is used, and the rest are discarded. [DBTimeStamp] is read here but never written by the
      ' insert or update methods.
      Dim strSQL = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15

          ' The adapter runs the command on the already-open connection and loads all returned
          ' rows into the typed table.
          Using daAdapter As New SqlDataAdapter(scCommand)
            Using dtData As New clsDtReport
              daAdapter.Fill(dtData)

              If dtData.Rows.Count > 0 Then
                ' The cast succeeds only if clsDtReport creates its rows as clsDrReport instances;
                ' rows after the first are dropped.
                GetDataRow = DirectCast(dtData.Rows(0), clsDrReport)
              End If
            End Using
          End Using
        End Using

        ' Disposal of the Using block closes the connection instead if Fill or the cast throws.
        scConnection.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & caught.Message, caught)
    End Try
  End Function

  ''' <summary>
  ''' Get data from [Report] table
  ''' </summary>
  ''' <param name="aspParams">array of SqlParameters</param>
  ''' <returns>clsDrReport object representing data found, if any. Returns nothing if no data found.</returns>
  ''' <remarks>One or more elements of array should correspond to key fields: [ID].</remarks>
  Friend Shared Function GetDataRow(ParamArray aspParams() As SqlParameter) As clsDrReport
    ' Starts as Nothing, so a query that matches no rows returns Nothing.
    GetDataRow = Nothing

    Try
      Dim lstFields As New List(Of String)
      Dim strSQL As String

      strSQL = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Each parameter becomes an equality test on the column of the same name.
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If

        ' Trim strips '@' from both ends, unlike TrimStart in the Update overloads, so a name
        ' ending in '@' maps to a column without that trailing character.
        lstFields.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
      Next

      ' With no parameters, no WHERE is added and the query behaves like the parameterless
      ' overload. For example, @ID = 7 gives WHERE [ID] = @ID; adding @StoreID gives WHERE [ID] =
      ' @ID AND [StoreID] = @StoreID, and only the first matching row is returned.
      If lstFields.Count > 0 Then
        ' Join here is the Visual Basic runtime function, which takes the array first and the
        ' delimiter second.
        strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15

          ' Parameters are bound after the SQL text is built, so each name matches a placeholder
          ' generated above; the rule against sharing a parameter between collections applies here
          ' as in Update.
          scCommand.Parameters.AddRange(aspParams)

          Using daAdapter As New SqlDataAdapter(scCommand)
            Using dtData As New clsDtReport
              daAdapter.Fill(dtData)

              If dtData.Rows.Count > 0 Then
                ' As in the parameterless overload, the cast depends on clsDtReport producing
                ' clsDrReport rows.
                GetDataRow = DirectCast(dtData.Rows(0), clsDrReport)
              End If
            End Using
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch caught As Exception
      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & caught.Message, caught)
    End Try
  End Function

#End Region

End Class
