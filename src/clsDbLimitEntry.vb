Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbLimitEntry

#Region " INSERT Queries "

  ''' <summary>
  ''' Inserts a record into the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <returns>An Integer containing the ID of the row just inserted.</returns>
  ''' <remarks></remarks>
  Friend Shared Function Insert(ByVal intItemID As Integer, _
                                ByVal dblUnits As Double _
                                ) As Integer
    Dim strSQL As String
    strSQL = "INSERT INTO [LimitEntry] ([ItemID], [Units]) VALUES (@ItemID, @Units)"
    Try
      Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' A fresh connection per call means this insert commits on its own and cannot join a
        ' caller's transaction. Use the overloads that take scConnection and stTransaction for
        ' that.
        cnDb.Open()
        Using cmdDb As New SqlCommand(strSQL, cnDb)
          ' The timeout is 15 seconds instead of the 30-second default. A slower statement raises
          ' a SqlException, which ends up wrapped as ApplicationException below.
          cmdDb.CommandTimeout = 15

          '//Add parameter with exact size for string/binary datatypes
          '//Add parameter without size for numeric date
          cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          ' SqlDbType.Float is SQL Server's 8-byte float, matching the Double passed in, so Units
          ' is sent without narrowing.
          cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

          cmdDb.ExecuteNonQuery()
        End Using
        '//Retrieve the ID of the record just inserted
        Using cmdDb As New SqlCommand("SELECT @@Identity", cnDb)
          cmdDb.CommandTimeout = 15
          ' @@Identity is tracked per session, so this query has to run on the same open
          ' connection as the insert above; a new connection would not see this row's ID. If no
          ' identity value was generated, ExecuteScalar yields DBNull, CInt throws, and the error
          ' surfaces as ApplicationException.
          Insert = CInt(cmdDb.ExecuteScalar())
        End Using
        ' Using also disposes the connection, which closes it on any exception path that skips
        ' this line.
        cnDb.Close()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      ' The exception is rethrown unchanged, so an abort reaches the caller as itself rather than
      ' wrapped in ApplicationException by the handler below. This Catch must stay ahead of the
      ' general one.
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Insert: Error inserting record to table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Function

  ''' <summary>
  ''' Inserts a record into the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Insert(ByVal intID As Integer, _
                           ByVal intItemID As Integer, _
                           ByVal dblUnits As Double _
                           )
    Dim strSQL As String
    ' The ID column is written explicitly, and nothing is read back, so the caller chooses and
    ' keeps track of the ID. Any server refusal of the value comes back as ApplicationException.
    strSQL = "INSERT INTO [LimitEntry] ([ID], [ItemID], [Units]) VALUES (@ID, @ItemID, @Units)"
    Try
      Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cnDb.Open()
        Using cmdDb As New SqlCommand(strSQL, cnDb)
          cmdDb.CommandTimeout = 15

          '//Add parameter with exact size for string/binary datatypes
          '//Add parameter without size for numeric date
          cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

          cmdDb.ExecuteNonQuery()
        End Using
        cnDb.Close()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Insert: Error inserting record to table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Inserts a record into the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <returns>An Integer containing the ID of the row just inserted.</returns>
  ''' <remarks></remarks>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                ByVal intItemID As Integer, _
                                ByVal dblUnits As Double _
                                ) As Integer
    Dim strSQL As String
    strSQL = "INSERT INTO [LimitEntry] ([ItemID], [Units]) VALUES (@ItemID, @Units)"
    Try
      '//Do not close or dispose of this connection because it was created externally
      Using cmdDb As New SqlCommand(strSQL, scConnection)
        cmdDb.CommandTimeout = 15

        '//Add parameter with exact size for string/binary datatypes
        '//Add parameter without size for numeric date
        cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

        cmdDb.ExecuteNonQuery()
      End Using
      '//Retrieve the ID of the record just inserted
      '//Do not close or dispose of this connection because it was created externally
      Using cmdDb As New SqlCommand("SELECT @@Identity", scConnection)
        cmdDb.CommandTimeout = 15
        ' This relies on the insert just above running on the same scConnection, because
        ' @@Identity reports the last identity value generated on that session.
        Insert = CInt(cmdDb.ExecuteScalar())
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Insert: Error inserting record to table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Function

  ''' <summary>
  ''' Inserts a record into the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                           ByVal intID As Integer, _
                           ByVal intItemID As Integer, _
                           ByVal dblUnits As Double _
                           )
    Dim strSQL As String
    strSQL = "INSERT INTO [LimitEntry] ([ID], [ItemID], [Units]) VALUES (@ID, @ItemID, @Units)"
    Try
      '//Do not close or dispose of this connection because it was created externally
      Using cmdDb As New SqlCommand(strSQL, scConnection)
        cmdDb.CommandTimeout = 15

        '//Add parameter with exact size for string/binary datatypes
        '//Add parameter without size for numeric date
        cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

        cmdDb.ExecuteNonQuery()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Insert: Error inserting record to table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Inserts a record into the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="stTransaction">The transaction in which to execute this query.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <returns>An Integer containing the ID of the row just inserted.</returns>
  ''' <remarks></remarks>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                ByVal stTransaction As SqlTransaction, _
                                ByVal intItemID As Integer, _
                                ByVal dblUnits As Double _
                                ) As Integer
    Dim strSQL As String
    strSQL = "INSERT INTO [LimitEntry] ([ItemID], [Units]) VALUES (@ItemID, @Units)"
    Try
      '//Do not close or dispose of this connection because it was created externally
      '//Dispose of this command but not the connection
      Using cmdDb As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdDb.CommandTimeout = 15

        '//Add parameter with exact size for string/binary datatypes
        '//Add parameter without size for numeric date
        cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

        cmdDb.ExecuteNonQuery()
      End Using
      '//Retrieve the ID of the record just inserted
      '//Do not close or dispose of this connection because it was created externally
      '//Dispose of this command but not the connection
      Using cmdDb As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        cmdDb.CommandTimeout = 15
        ' The identity query must carry stTransaction as well. SqlClient refuses to run a command
        ' without its transaction on a connection that has a pending local transaction.
        Insert = CInt(cmdDb.ExecuteScalar())
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Insert: Error inserting record to table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Function

  ''' <summary>
  ''' Inserts a record into the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="stTransaction">The transaction in which to execute this query.</param>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intID As Integer, _
                           ByVal intItemID As Integer, _
                           ByVal dblUnits As Double _
                           )
    Dim strSQL As String
    strSQL = "INSERT INTO [LimitEntry] ([ID], [ItemID], [Units]) VALUES (@ID, @ItemID, @Units)"
    Try
      '//Do not close or dispose of this connection because it was created externally
      '//Dispose of this command but not the connection
      Using cmdDb As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The caller's transaction decides whether this explicit-ID insert is kept. A rollback
        ' removes it along with the caller's other work.
        cmdDb.CommandTimeout = 15

        '//Add parameter with exact size for string/binary datatypes
        '//Add parameter without size for numeric date
        cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

        cmdDb.ExecuteNonQuery()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Insert: Error inserting record to table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

#End Region

#Region " UPDATE Queries "

  ''' <summary>
  ''' Updates a record in the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal intID As Integer, _
                           ByVal intItemID As Integer, _
                           ByVal dblUnits As Double _
                           )
    Dim strSQL As String
    strSQL = "UPDATE [LimitEntry] SET [ItemID] = @ItemID, [Units] = @Units WHERE [ID] = @ID"
    Try
      Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' This opens its own connection, so the update commits at once and is independent of any
        ' transaction the caller holds elsewhere.
        cnDb.Open()
        Using cmdDb As New SqlCommand(strSQL, cnDb)
          cmdDb.CommandTimeout = 15

          '//Add parameter with exact size for string/binary datatypes
          '//Add parameter without size for numeric date
          cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

          ' The row count from ExecuteNonQuery is discarded. An ID that matches no row changes
          ' nothing and raises no error.
          cmdDb.ExecuteNonQuery()
        End Using
        cnDb.Close()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Update: Error updating record in table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Updates a record in the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="aspParams">An array of SqlParameters containing the fields to be updated
  ''' (and their new values) on rows that match the criteria.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal intID As Integer, _
                           ByVal ParamArray aspParams() As SqlParameter _
                           )
    '//Start with an empty Field=Value list
    Dim aList As New List(Of String)

    Try
      '//Add each requested parameter to the fields-to-be-updated list
      For Each param As SqlParameter In aspParams
        ' The name is checked before any SQL is built, so a misnamed parameter fails without
        ' touching the database. The throw is caught below and wrapped like any other error.
        If Not param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                          "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        End If
        ' The column name is the parameter name minus its leading '@', so "@Units" becomes
        ' "[Units] = @Units". Each name must therefore match a LimitEntry column exactly.
        aList.Add("[" & param.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & param.ParameterName)
      Next

      Dim strSQL As String
      ' With no parameters the SET list is empty, and "UPDATE [LimitEntry] SET  WHERE [ID] = @ID"
      ' fails on the server, reaching the caller as ApplicationException. A parameter named "@ID"
      ' in aspParams would clash with the @ID added below for the WHERE clause.
      strSQL = "UPDATE [LimitEntry] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"
      Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' This opens its own connection, so each call commits separately. Several updates that
        ' must succeed or fail together need the stTransaction overload.
        cnDb.Open()
        Using cmdDb As New SqlCommand(strSQL, cnDb)
          cmdDb.CommandTimeout = 15

          cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' A SqlParameter can sit in only one parameter collection, so callers need fresh
          ' parameter objects for each call rather than reusing the ones passed here.
          cmdDb.Parameters.AddRange(aspParams)

          cmdDb.ExecuteNonQuery()
        End Using
        cnDb.Close()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Update: Error updating record in table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Updates a record in the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal intID As Integer, _
                           ByVal intItemID As Integer, _
                           ByVal dblUnits As Double _
                           )
    Dim strSQL As String
    strSQL = "UPDATE [LimitEntry] SET [ItemID] = @ItemID, [Units] = @Units WHERE [ID] = @ID"
    Try
      '//Do not close or dispose of this connection because it was created externally
      Using cmdDb As New SqlCommand(strSQL, scConnection)
        cmdDb.CommandTimeout = 15

        '//Add parameter with exact size for string/binary datatypes
        '//Add parameter without size for numeric date
        cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

        cmdDb.ExecuteNonQuery()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Update: Error updating record in table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Updates a record in the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="aspParams">An array of SqlParameters containing the fields to be updated
  ''' (and their new values) on rows that match the criteria.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal intID As Integer, _
                           ByVal ParamArray aspParams() As SqlParameter _
                           )
    '//Start with an empty Field=Value list
    Dim aList As New List(Of String)

    Try
      '//Add each requested parameter to the fields-to-be-updated list
      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                          "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        End If
        aList.Add("[" & param.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & param.ParameterName)
      Next

      Dim strSQL As String
      ' The same SET-list rules apply as in the overload without a connection: at least one
      ' parameter, names that match columns, and none named "@ID".
      strSQL = "UPDATE [LimitEntry] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"
      '//Do not close or dispose of this connection because it was created externally
      Using cmdDb As New SqlCommand(strSQL, scConnection)
        cmdDb.CommandTimeout = 15

        cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdDb.Parameters.AddRange(aspParams)

        cmdDb.ExecuteNonQuery()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Update: Error updating record in table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Updates a record in the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="stTransaction">The transaction in which to execute this query.</param>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="intItemID">This parameter maps to the "ItemID" column in the database.</param>
  ''' <param name="dblUnits">This parameter maps to the "Units" column in the database.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intID As Integer, _
                           ByVal intItemID As Integer, _
                           ByVal dblUnits As Double _
                           )
    Dim strSQL As String
    strSQL = "UPDATE [LimitEntry] SET [ItemID] = @ItemID, [Units] = @Units WHERE [ID] = @ID"
    Try
      '//Do not close or dispose of this connection because it was created externally
      '//Dispose of this command but not the connection
      Using cmdDb As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdDb.CommandTimeout = 15

        '//Add parameter with exact size for string/binary datatypes
        '//Add parameter without size for numeric date
        cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdDb.Parameters.Add("@Units", SqlDbType.Float).Value = dblUnits

        ' As in the other updates, an ID that matches no row is silently left alone. The change
        ' stands only if the caller commits stTransaction.
        cmdDb.ExecuteNonQuery()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Update: Error updating record in table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Updates a record in the "LimitEntry" table in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection on which to run this query.</param>
  ''' <param name="stTransaction">The transaction in which to execute this query.</param>
  ''' <param name="intID">This parameter maps to the "ID" column in the database.</param>
  ''' <param name="aspParams">An array of SqlParameters containing the fields to be updated
  ''' (and their new values) on rows that match the criteria.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intID As Integer, _
                           ByVal ParamArray aspParams() As SqlParameter _
                           )
    '//Start with an empty Field=Value list
    Dim aList As New List(Of String)

    Try
      '//Add each requested parameter to the fields-to-be-updated list
      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                          "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        End If
        aList.Add("[" & param.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & param.ParameterName)
      Next

      Dim strSQL As String
      ' The same SET-list rules apply here: at least one parameter, names that match columns, and
      ' none named "@ID". The command runs inside stTransaction, so the change stands only if the
      ' caller commits.
      strSQL = "UPDATE [LimitEntry] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"
      '//Do not close or dispose of this connection because it was created externally
      '//Dispose of this command but not the connection
      Using cmdDb As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdDb.CommandTimeout = 15

        cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdDb.Parameters.AddRange(aspParams)

        cmdDb.ExecuteNonQuery()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.Update: Error updating record in table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Sub

#End Region

#Region " SELECT Queries "

  ''' <summary>
  ''' Retrieves a "LimitEntry" record from the database.
  ''' </summary>
  ''' <returns>A clsDrLimitEntry object containing the first record retrieved or Nothing if no matching rows found.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow() As clsDrLimitEntry
    '//Return null for no matching datarow
    GetDataRow = Nothing
    ' The column list is fixed, so clsDtLimitEntry must define columns with these four names for
    ' Fill to map them.
    Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
    Try
      Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' The connection is opened explicitly here. Fill would also open a closed connection
        ' itself, but opening it first keeps the connection handling the same as in the other
        ' methods.
        cnDb.Open()
        Using cmdDb As New SqlCommand(strSQL, cnDb)
          cmdDb.CommandTimeout = 15
          Using daDb As New SqlDataAdapter(cmdDb)
            Using dtDb As New clsDtLimitEntry()
              daDb.Fill(dtDb)
              If dtDb.Rows.Count > 0 Then
                ' The query has no WHERE and no ORDER BY, so this is whichever row the server
                ' returns first. The whole table is loaded to get it. The cast relies on
                ' clsDtLimitEntry creating clsDrLimitEntry rows.
                GetDataRow = DirectCast(dtDb.Rows(0), clsDrLimitEntry)
              End If
            End Using
          End Using
        End Using
        cnDb.Close()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Function

  ''' <summary>
  ''' Retrieves a "LimitEntry" record from the database.
  ''' </summary>
  ''' <param name="aspParams">An array of SqlParameters containing the fields to be matched (AND condition).</param>
  ''' <returns>A clsDrLimitEntry object containing the first record retrieved or Nothing if no matching rows found.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrLimitEntry
    '//Return null for no matching datarow
    GetDataRow = Nothing

    '//Start with an empty WHERE clause
    Dim aList As New List(Of String)

    Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

    Try
      '//Add each requested parameter to the WHERE condition
      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                          "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        End If
        ' Trim strips '@' from both ends of the name, so "@ItemID" gives "[ItemID] = @ItemID".
        aList.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
      Next

      '//Append to the SQL query
      If aList.Count > 0 Then
        ' Conditions are ANDed. For example, @ItemID and @Units give " WHERE [ItemID] = @ItemID
        ' AND [Units] = @Units". With no parameters there is no WHERE clause, and any row of the
        ' table may come back.
        strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cnDb.Open()
        Using cmdDb As New SqlCommand(strSQL, cnDb)
          cmdDb.CommandTimeout = 15
          ' These same parameter objects fill the placeholders built above, so names and WHERE
          ' terms always line up one for one.
          cmdDb.Parameters.AddRange(aspParams)
          Using daDb As New SqlDataAdapter(cmdDb)
            Using dtDb As New clsDtLimitEntry()
              daDb.Fill(dtDb)
              If dtDb.Rows.Count > 0 Then
                ' Fill loads every matching row, but only the first is returned. With several
                ' matches and no ORDER BY, which one comes back is not fixed.
                GetDataRow = DirectCast(dtDb.Rows(0), clsDrLimitEntry)
              End If
            End Using
          End Using
        End Using
        cnDb.Close()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Function

  ''' <summary>
  ''' Retrieves a "LimitEntry" record from the database.
  ''' </summary>
  ''' <param name="aspParams">An array of SqlParameters containing the fields to be matched (AND condition).</param>
  ''' <returns>A clsDrLimitEntry object containing the first record retrieved or Nothing if no matching rows found.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrLimitEntry
    '//Return null for no matching datarow
    GetDataRowLike = Nothing

    '//Start with an empty WHERE clause
    Dim aList As New List(Of String)

    Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

    Try
      '//Add each requested parameter to the WHERE condition
      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                          "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        End If
        ' Only parameters whose Value is a String get LIKE, so % and _ in that value act as
        ' wildcards. A Value of Nothing or of any other type is matched with =. For example,
        ' "@ItemID" with 5 gives "[ItemID] = @ItemID".
        If TypeOf param.Value Is String Then
          aList.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & param.ParameterName)
        Else
          aList.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
        End If
      Next

      '//Append to the SQL query
      If aList.Count > 0 Then
        strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
      End If

      ' The connection is fresh for each call, so the lookup sees only data that other sessions
      ' have already committed.
      Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cnDb.Open()
        Using cmdDb As New SqlCommand(strSQL, cnDb)
          cmdDb.CommandTimeout = 15
          cmdDb.Parameters.AddRange(aspParams)
          Using daDb As New SqlDataAdapter(cmdDb)
            Using dtDb As New clsDtLimitEntry()
              daDb.Fill(dtDb)
              If dtDb.Rows.Count > 0 Then
                ' As in GetDataRow, only the first of possibly many matches is returned, and with
                ' no ORDER BY its choice is left to the server.
                GetDataRowLike = DirectCast(dtDb.Rows(0), clsDrLimitEntry)
              End If
            End Using
          End Using
        End Using
        cnDb.Close()
      End Using
    Catch thrEx As System.Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      '//If logging/error-reporting is required at this level then do it here as needed, otherwise:
      Throw New ApplicationException( _
                      "clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & exc.Message, exc)
    End Try
  End Function

#End Region

End Class
