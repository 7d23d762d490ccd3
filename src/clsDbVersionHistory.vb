' Reads and writes rows of the VersionHistory table through shared Insert, Update and GetDataRow
' overloads. Each operation comes in up to three connection forms. The first opens and closes its
' own connection from the settings' RmsConnectionString. The second runs on a connection the
' caller has already opened and keeps owning. The third also enlists the caller's transaction on
' every command it issues. Inserts without an ID let the database assign it and read it back with
' SELECT @@Identity on the same connection, and the ParamArray forms of Update and GetDataRow turn
' each SqlParameter name such as "@Version" into the column [Version]. Every failure except a
' thread abort is rethrown as an ApplicationException that names the method and table and keeps
' the original as InnerException.
Partial Friend NotInheritable Class clsDbVersionHistory

#Region " Methods "

#Region " Insert - Model 1 "

  Friend Shared Function Insert(ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer) As Integer

    Dim intID As Integer
    Dim strSql As String

    Try
      ' The ID column is left out of the column list, so its value comes from the database rather
      ' than from the caller.
      strSql = "INSERT INTO [VersionHistory] ([Version], [Description], [Date], [StoreID]) VALUES (@Version, @Description, @Date, @StoreID)"

      Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConn.Open()

        Using scCmd As New SqlClient.SqlCommand(strSql, scConn)
          ' The timeout is set per command, so the insert and the identity read each get up to 15
          ' seconds.
          scCmd.CommandTimeout = 15
          scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
          ' A parameter whose Value is Nothing is not sent to the server at all, and the statement
          ' would then fail for a missing parameter. DBNull.Value stores SQL NULL instead. An
          ' empty string is not Nothing and is stored as an empty string.
          If strDescription Is Nothing Then
            scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          End If
          ' SqlDbType.DateTime only holds dates from the year 1753 onward, so a value such as
          ' Date.MinValue fails at execution time and is reported through the wrapped
          ' ApplicationException.
          scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
          scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCmd.ExecuteNonQuery()
        End Using

        ' Runs after the insert on the same open connection, so it reports the last identity value
        ' generated in this session.
        Using scCmd As New SqlClient.SqlCommand("SELECT @@Identity", scConn)
          scCmd.CommandTimeout = 15
          intID = CInt(scCmd.ExecuteScalar)
        End Using

        scConn.Close()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      ' Rethrows thread aborts unchanged so they are not disguised as database errors by the
      ' general handler below.
      Throw
    Catch Ex As Exception
      ' Wraps every other failure, from opening the connection through the identity read. The
      ' prefix identifies the overload family, and Ex stays available as InnerException.
      Throw New ApplicationException("clsDbVersionHistory.Insert: Error inserting record to table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

    ' Only reached when both commands succeeded, so intID holds the identity read back above.
    Return intID
  End Function

#End Region

#Region " Insert - Model 2 "

  Friend Shared Sub Insert(ByVal intID As Integer, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer)

    Dim strSql As String

    Try
      strSql = "INSERT INTO [VersionHistory] ([ID], [Version], [Description], [Date], [StoreID]) VALUES (@ID, @Version, @Description, @Date, @StoreID)"

      Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConn.Open()

        Using scCmd As New SqlClient.SqlCommand(strSql, scConn)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
          If strDescription Is Nothing Then
            scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          End If
          scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
          scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCmd.ExecuteNonQuery()
        End Using

        scConn.Close()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Insert: Error inserting record to table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Insert - Model 3 "

  ''' <summary>
  ''' Same insert-and-read-back as the first overload, but on the caller's connection. The
  ''' connection must already be open; this method neither opens nor closes it. Because the identity
  ''' read shares that connection's session, the returned value belongs to this insert as long as
  ''' nothing else runs on the connection in between. If the connection is closed, the command fails
  ''' and the error surfaces as the wrapped ApplicationException.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer) As Integer

    Dim intID As Integer
    Dim strSql As String

    Try
      strSql = "INSERT INTO [VersionHistory] ([Version], [Description], [Date], [StoreID]) VALUES (@Version, @Description, @Date, @StoreID)"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
        If strDescription Is Nothing Then
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        End If
        scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCmd.ExecuteNonQuery()
      End Using

      ' Uses scConnection again, not a new connection, so the session that performed the insert is
      ' the one queried.
      Using scCmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
        scCmd.CommandTimeout = 15
        intID = CInt(scCmd.ExecuteScalar)
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Insert: Error inserting record to table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

    Return intID
  End Function

#End Region

#Region " Insert - Model 4 "

  ''' <summary>
  ''' Explicit-ID insert on an already open caller connection. The caller keeps the connection open
  ''' afterwards and decides when to close it.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                           ByVal intID As Integer, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer)

    Dim strSql As String

    Try
      strSql = "INSERT INTO [VersionHistory] ([ID], [Version], [Description], [Date], [StoreID]) VALUES (@ID, @Version, @Description, @Date, @StoreID)"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
        If strDescription Is Nothing Then
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        End If
        scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCmd.ExecuteNonQuery()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Insert: Error inserting record to table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Insert - Model 5 "

  ''' <summary>
  ''' Insert with a database-assigned ID inside the caller's transaction. SqlClient rejects a
  ''' command on a connection with a pending local transaction unless that transaction is attached
  ''' to the command, so both commands here receive stTransaction. If the caller later rolls back,
  ''' the row disappears, but the ID already returned stays with the caller.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                                ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer) As Integer

    Dim intID As Integer
    Dim strSql As String

    Try
      strSql = "INSERT INTO [VersionHistory] ([Version], [Description], [Date], [StoreID]) VALUES (@Version, @Description, @Date, @StoreID)"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
        If strDescription Is Nothing Then
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        End If
        scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCmd.ExecuteNonQuery()
      End Using

      ' The identity query also carries stTransaction; without it SqlClient would refuse to
      ' execute it on this connection.
      Using scCmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        scCmd.CommandTimeout = 15
        intID = CInt(scCmd.ExecuteScalar)
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Insert: Error inserting record to table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

    Return intID
  End Function

#End Region

#Region " Insert - Model 6 "

  ''' <summary>
  ''' Explicit-ID insert on the caller's open connection within its transaction. Commit or rollback
  ''' is left to the caller.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                           ByVal intID As Integer, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer)

    Dim strSql As String

    Try
      strSql = "INSERT INTO [VersionHistory] ([ID], [Version], [Description], [Date], [StoreID]) VALUES (@ID, @Version, @Description, @Date, @StoreID)"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
        If strDescription Is Nothing Then
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        End If
        scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCmd.ExecuteNonQuery()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Insert: Error inserting record to table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Update - Model 1 "

  ''' <summary>
  ''' Overwrites all four data columns of the row whose ID matches, using its own connection. The
  ''' affected-row count from ExecuteNonQuery is ignored, so an ID with no matching row changes
  ''' nothing and raises no error.
  ''' </summary>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer)

    Dim strSql As String

    Try
      strSql = "UPDATE [VersionHistory] SET [Version] = @Version, [Description] = @Description, [Date] = @Date, [StoreID] = @StoreID WHERE [ID] = @ID"

      Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConn.Open()

        Using scCmd As New SqlClient.SqlCommand(strSql, scConn)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
          If strDescription Is Nothing Then
            scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          End If
          scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
          scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCmd.ExecuteNonQuery()
        End Using

        scConn.Close()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Update: Error updating record in table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Update - Model 2 "

  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Dim lstSqlFields As New List(Of String)
    Dim strSql As String

    Try
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' The same name serves as both column and placeholder, so a name without "@" could not act
        ' as a SQL parameter reference.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' TrimStart drops every leading "@", so "@Version" becomes the column [Version] and the
        ' original name stays as the placeholder.
        lstSqlFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      strSql = "UPDATE [VersionHistory] SET " & String.Join(", ", lstSqlFields.ToArray()) & " WHERE [ID] = @ID"

      Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConn.Open()

        Using scCmd As New SqlClient.SqlCommand(strSql, scConn)
          scCmd.CommandTimeout = 15
          ' @ID is added separately from the caller's parameters because it drives the WHERE
          ' clause, not the SET list.
          scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCmd.Parameters.AddRange(aspParams)
          scCmd.ExecuteNonQuery()
        End Using

        scConn.Close()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Update: Error updating record in table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Update - Model 3 "

  ''' <summary>
  ''' Full four-column update on the caller's open connection. This method does not open, close or
  ''' dispose that connection.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                           ByVal intID As Integer, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer)

    Dim strSql As String

    Try
      strSql = "UPDATE [VersionHistory] SET [Version] = @Version, [Description] = @Description, [Date] = @Date, [StoreID] = @StoreID WHERE [ID] = @ID"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
        If strDescription Is Nothing Then
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        End If
        scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCmd.ExecuteNonQuery()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Update: Error updating record in table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Update - Model 4 "

  ''' <summary>
  ''' Column-selective update on the caller's open connection. It builds the SQL exactly as the
  ''' ParamArray overload that opens its own connection does.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                           ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Dim lstSqlFields As New List(Of String)
    Dim strSql As String

    Try
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstSqlFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      strSql = "UPDATE [VersionHistory] SET " & String.Join(", ", lstSqlFields.ToArray()) & " WHERE [ID] = @ID"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCmd.Parameters.AddRange(aspParams)
        scCmd.ExecuteNonQuery()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Update: Error updating record in table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Update - Model 5 "

  ''' <summary>
  ''' Full four-column update that runs inside the caller's transaction, on the connection the
  ''' transaction belongs to.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                           ByVal intID As Integer, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date, ByVal intStoreID As Integer)

    Dim strSql As String

    Try
      strSql = "UPDATE [VersionHistory] SET [Version] = @Version, [Description] = @Description, [Date] = @Date, [StoreID] = @StoreID WHERE [ID] = @ID"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCmd.Parameters.Add("@Version", SqlDbType.NVarChar).Value = strVersion
        If strDescription Is Nothing Then
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        End If
        scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCmd.ExecuteNonQuery()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Update: Error updating record in table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " Update - Model 6 "

  ''' <summary>
  ''' Column-selective update inside the caller's transaction. The caller's parameters join this
  ''' transactional command's collection, and the same one-collection rule applies to them.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                           ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    Dim lstSqlFields As New List(Of String)
    Dim strSql As String

    Try
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstSqlFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      strSql = "UPDATE [VersionHistory] SET " & String.Join(", ", lstSqlFields.ToArray()) & " WHERE [ID] = @ID"

      Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCmd.Parameters.AddRange(aspParams)
        scCmd.ExecuteNonQuery()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.Update: Error updating record in table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

  End Sub

#End Region

#Region " GetDataRow - Model 1 "

  ''' <summary>
  ''' Reads every row of the table into a typed table and returns the first one, or Nothing when the
  ''' table is empty. The query has no ORDER BY, so which row comes first is left to the server.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDbVersionHistory.clsDrVersionHistory

    Dim drData As clsDbVersionHistory.clsDrVersionHistory = Nothing
    Dim strSqlCmd As String

    Try
      ' DBTimeStamp is selected along with the data columns, so the returned row carries it even
      ' though no Insert or Update writes it.
      strSqlCmd = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConn.Open()

        Using scCmd As New SqlClient.SqlCommand(strSqlCmd, scConn)
          scCmd.CommandTimeout = 15

          Using scDa As New SqlClient.SqlDataAdapter(scCmd)

            Using dtVersionHistory As New clsDbVersionHistory.clsDtVersionHistory
              ' Fill loads all rows, but only row 0 is kept.
              scDa.Fill(dtVersionHistory)
              If dtVersionHistory.Rows.Count > 0 Then
                ' The DirectCast depends on clsDtVersionHistory producing rows of type
                ' clsDrVersionHistory; a plain DataRow would throw InvalidCastException here.
                drData = DirectCast(dtVersionHistory.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
              End If
            End Using

          End Using

        End Using

        scConn.Close()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

    Return drData
  End Function

#End Region

#Region " GetDataRow - Model 2 "

  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbVersionHistory.clsDrVersionHistory

    Dim drData As clsDbVersionHistory.clsDrVersionHistory = Nothing
    Dim lstSqlWhere As List(Of String)
    Dim strSqlCmd As String

    Try
      lstSqlWhere = New List(Of String)
      strSqlCmd = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim removes "@" from both ends of the name, for example "@Date" becomes "Date". The
        ' Update overloads use TrimStart instead, so the two differ only for names ending in "@".
        lstSqlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' The WHERE clause is appended only when at least one parameter was given; otherwise the
      ' bare SELECT runs unchanged.
      If lstSqlWhere.Count > 0 Then strSqlCmd &= " WHERE " & Join(lstSqlWhere.ToArray, " AND ")

      Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConn.Open()

        Using scCmd As New SqlClient.SqlCommand(strSqlCmd, scConn)
          scCmd.CommandTimeout = 15
          ' The caller's parameter objects become members of this command's collection, so they
          ' must not already belong to another command.
          scCmd.Parameters.AddRange(aspParams)

          Using scDa As New SqlClient.SqlDataAdapter(scCmd)

            Using dtVersionHistory As New clsDbVersionHistory.clsDtVersionHistory
              scDa.Fill(dtVersionHistory)
              If dtVersionHistory.Rows.Count > 0 Then
                drData = DirectCast(dtVersionHistory.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
              End If
            End Using

          End Using

        End Using

        scConn.Close()
      End Using

    Catch Ex As System.Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & Ex.Message, Ex)
    End Try

    ' Either the first matching typed row or Nothing; a failure never reaches this line because it
    ' is rethrown above.
    Return drData
  End Function

#End Region

#End Region

End Class
