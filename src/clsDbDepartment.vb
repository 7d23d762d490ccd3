' Reads and writes rows of the Department table through parameterized SQL. Insert and Update each
' come in three variants: one that opens its own connection from Settings.RmsConnectionString, one
' that runs on a connection the caller supplies, and one that also enlists the caller's
' transaction. Insert either lets the server assign ID and reads it back with SELECT @@Identity,
' or writes an ID the caller chooses. Update either rewrites HQID, Name and code for one ID or
' builds its SET list from SqlParameter names. The GetDataRow methods build a WHERE clause the
' same way and return only the first row filled into a clsDtDepartment. Every method rethrows
' ThreadAbortException as is and wraps any other exception in an ApplicationException with a
' prefixed message and the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDepartment
#Region "Insert methods"
  Friend Shared Function Insert(ByVal intHQID As Integer, ByVal strName As String, ByVal strcode As String) As Integer
    Try
      Const strSQL As String = "INSERT INTO [Department] " & _
          "([HQID], [Name], [code]) " & _
          "VALUES (@HQID, @Name, @code)"
      Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
        dbConnection.Open()
        Using dbCommand As New SqlCommand(strSQL, dbConnection)
          ' Each command waits at most 15 seconds before SqlClient raises a timeout, and that
          ' timeout is wrapped by the Catch like any other failure.
          dbCommand.CommandTimeout = 15
          dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
          dbCommand.ExecuteNonQuery()
        End Using

        Using dbCommand As New SqlCommand("SELECT @@Identity", dbConnection)
          dbCommand.CommandTimeout = 15
          ' @@Identity arrives as a numeric value that CInt narrows to Integer. If no identity was
          ' produced on this connection, the result is DBNull and CInt throws, so the caller
          ' receives the wrapped exception instead of a number.
          Insert = CInt(dbCommand.ExecuteScalar)
        End Using
        dbConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Insert: " & _
          "Error inserting record to table ""Department"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Writes the caller's intID into [ID] instead of reading an ID back, so this overload returns
  ''' nothing. Any rejection of that value by the server reaches the caller wrapped as an
  ''' ApplicationException.
  ''' </summary>
  Friend Shared Sub Insert(ByVal intHQID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strcode As String)

    Try
      Const strSQL As String = "INSERT INTO [Department] " & _
          "([HQID], [ID], [Name], [code]) " & _
          "VALUES (@HQID, @ID, @Name, @code)"
      Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
        dbConnection.Open()
        Using dbCommand As New SqlCommand(strSQL, dbConnection)
          dbCommand.CommandTimeout = 15
          dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
          dbCommand.ExecuteNonQuery()
        End Using
        dbConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Insert: " & _
          "Error inserting record to table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Same as the first Insert, but on a connection the caller owns, which must already be open and
  ''' is left open. The identity read-back still works because both commands share that connection.
  ''' If the caller has begun a transaction on it, SqlClient refuses commands that are not bound to
  ''' that transaction, so the transaction overload has to be used instead.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intHQID As Integer, ByVal strName As String, ByVal strcode As String) As Integer
    Try
      Const strSQL As String = "INSERT INTO [Department] " & _
          "([HQID], [Name], [code]) " & _
          "VALUES (@HQID, @Name, @code)"
      Using dbCommand As New SqlCommand(strSQL, scConnection)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
        dbCommand.ExecuteNonQuery()
      End Using

      Using dbCommand As New SqlCommand("SELECT @@Identity", scConnection)
        dbCommand.CommandTimeout = 15
        Return CInt(dbCommand.ExecuteScalar)
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Insert: " & _
          "Error inserting record to table ""Department"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Explicit-ID insert on the caller's open connection; the connection is neither opened nor
  ''' closed here.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strcode As String)
    Try
      Const strSQL As String = "INSERT INTO [Department] " & _
          "([HQID], [ID], [Name], [code]) " & _
          "VALUES (@HQID, @ID, @Name, @code)"
      Using dbCommand As New SqlCommand(strSQL, scConnection)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
        dbCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Insert: " & _
          "Error inserting record to table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Both the INSERT and the identity query are bound to stTransaction, so the row behind the
  ''' returned ID persists only if the caller later commits.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intHQID As Integer, ByVal strName As String, ByVal strcode As String) As Integer
    Try
      Const strSQL As String = "INSERT INTO [Department] " & _
          "([HQID], [Name], [code]) " & _
          "VALUES (@HQID, @Name, @code)"
      Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
        dbCommand.ExecuteNonQuery()
      End Using

      Using dbCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        dbCommand.CommandTimeout = 15
        Return CInt(dbCommand.ExecuteScalar)
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Insert: " & _
          "Error inserting record to table ""Department"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Explicit-ID insert enlisted in the caller's transaction; commit or rollback is left to the
  ''' caller.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strcode As String)
    Try
      Const strSQL As String = "INSERT INTO [Department] " & _
          "([HQID], [ID], [Name], [code]) " & _
          "VALUES (@HQID, @ID, @Name, @code)"
      Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
        dbCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Insert: " & _
          "Error inserting record to table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

#End Region

#Region "Update methods"

  ''' <summary>
  ''' Overwrites HQID, Name and code of the row whose ID is intID; ID is used only to find the row.
  ''' An intID that matches no row changes nothing and raises no error, because the affected-row
  ''' count from ExecuteNonQuery is discarded.
  ''' </summary>
  Friend Shared Sub Update(ByVal intHQID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strcode As String)
    Try
      Const strSQL As String = "UPDATE [Department] SET " & _
          "[HQID] = @HQID, [Name] = @Name, [code] = @code WHERE [ID] = @ID"
      Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
        dbConnection.Open()
        Using dbCommand As New SqlCommand(strSQL, dbConnection)
          dbCommand.CommandTimeout = 15
          dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
          dbCommand.ExecuteNonQuery()
        End Using
        dbConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Update: " & _
          "Error updating record in table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams As SqlClient.SqlParameter())
    Dim lstParamNames As New List(Of String)
    Try
      For Each par As SqlClient.SqlParameter In aspParams
        ' The leading-@ check runs before any connection is opened, so a malformed name fails
        ' early. Because it is thrown inside the Try, its ApplicationException is wrapped a second
        ' time by the Catch below.
        If Not par.ParameterName.StartsWith("@") Then _
            Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
        ' TrimStart removes every leading @, so @Name becomes the column name Name while the
        ' right-hand side keeps the full parameter name.
        lstParamNames.Add("[" & par.ParameterName.TrimStart("@"c) & "] = " & par.ParameterName)
      Next
      ' With no parameters the SET list is empty, the server rejects the statement, and the caller
      ' gets the wrapped error.
      Dim strSQL As String = "UPDATE [Department] SET " & String.Join(", ", lstParamNames.ToArray) & " WHERE [ID] = @ID"

      Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
        dbConnection.Open()

        Using dbCommand As New SqlCommand(strSQL, dbConnection)
          dbCommand.CommandTimeout = 15
          dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' AddRange attaches the caller's own SqlParameter objects rather than copies. SqlClient
          ' does not allow a parameter that already belongs to another command's collection to be
          ' added here.
          dbCommand.Parameters.AddRange(aspParams)
          dbCommand.ExecuteNonQuery()
        End Using
        dbConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Update: " & _
          "Error updating record in table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Full update on the caller's open connection, which stays open afterwards; an unmatched intID
  ''' again updates nothing without error.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strcode As String)
    Try
      Const strSQL As String = "UPDATE [Department] SET " & _
          "[HQID] = @HQID, [Name] = @Name, [code] = @code WHERE [ID] = @ID"
      Using dbCommand As New SqlCommand(strSQL, scConnection)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
        dbCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Update: " & _
          "Error updating record in table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Partial update on the caller's open connection, building the SET list from parameter names
  ''' exactly as the self-connecting overload does.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams As SqlClient.SqlParameter())
    Dim lstParamNames As New List(Of String)
    Try
      For Each par As SqlClient.SqlParameter In aspParams
        If Not par.ParameterName.StartsWith("@") Then _
            Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
        lstParamNames.Add("[" & par.ParameterName.TrimStart("@"c) & "] = " & par.ParameterName)
      Next
      Dim strSQL As String = "UPDATE [Department] SET " & String.Join(", ", lstParamNames.ToArray) & " WHERE [ID] = @ID"

      Using dbCommand As New SqlCommand(strSQL, scConnection)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        dbCommand.Parameters.AddRange(aspParams)
        dbCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Update: " & _
          "Error updating record in table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Full update enlisted in stTransaction; the change becomes permanent only when the caller
  ''' commits.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strcode As String)
    Try
      Const strSQL As String = "UPDATE [Department] SET " & _
          "[HQID] = @HQID, [Name] = @Name, [code] = @code WHERE [ID] = @ID"
      Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        dbCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        dbCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        dbCommand.Parameters.Add("@code", SqlDbType.NVarChar).Value = strcode
        dbCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Update: " & _
          "Error updating record in table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams As SqlClient.SqlParameter())
    Dim lstParamNames As New List(Of String)
    Try
      For Each par As SqlClient.SqlParameter In aspParams
        If Not par.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
        lstParamNames.Add("[" & par.ParameterName.TrimStart("@"c) & "] = " & par.ParameterName)
      Next
      Dim strSQL As String = "UPDATE [Department] SET " & String.Join(", ", lstParamNames.ToArray) & " WHERE [ID] = @ID"

      Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        dbCommand.CommandTimeout = 15
        dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        dbCommand.Parameters.AddRange(aspParams)
        dbCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.Update: " & _
          "Error updating record in table ""Department"": " & ex.Message, ex)
    End Try
  End Sub

#End Region

#Region "Get methods"

  ''' <summary>
  ''' Reads the whole Department table and returns its first row, or Nothing when the table is
  ''' empty. Without an ORDER BY, which row comes first is up to the server.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDrDepartment
    Dim drTmp As clsDrDepartment = Nothing
    Try
      Const strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] " & _
          "FROM [Department]"
      Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
        dbConnection.Open()
        Using dbCommand As New SqlCommand(strSQL, dbConnection)
          dbCommand.CommandTimeout = 15
          Using dbDataAdapter As New SqlDataAdapter(dbCommand)
            Using dtTmp As New clsDtDepartment
              dbDataAdapter.Fill(dtTmp)
              If dtTmp.Rows.Count > 0 Then
                drTmp = CType(dtTmp.Rows(0), clsDrDepartment)
              End If
            End Using
          End Using
        End Using
        dbConnection.Close()
      End Using
      Return drTmp
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.GetDataRow: " & _
          "Error retrieving data from table ""Department"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrDepartment
    Dim drTmp As clsDrDepartment = Nothing
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] " & _
          "FROM [Department]"
      For Each par As SqlClient.SqlParameter In aspParams
        If Not par.ParameterName.StartsWith("@") Then _
            Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
        ' Trim strips @ from both ends of the name to get the column name. A parameter whose Value
        ' is DBNull is compared with =, which never matches a NULL column in SQL, so NULL values
        ' cannot be found this way.
        lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
        dbConnection.Open()
        Using dbCommand As New SqlCommand(strSQL, dbConnection)
          dbCommand.CommandTimeout = 15
          dbCommand.Parameters.AddRange(aspParams)
          Using dbDataAdapter As New SqlDataAdapter(dbCommand)
            Using dtTmp As New clsDtDepartment
              dbDataAdapter.Fill(dtTmp)
              If dtTmp.Rows.Count > 0 Then
                drTmp = CType(dtTmp.Rows(0), clsDrDepartment)
              End If
            End Using
          End Using
        End Using
        dbConnection.Close()
      End Using
      ' Nothing here means no row satisfied every condition.
      Return drTmp
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.GetDataRow: " & _
          "Error retrieving data from table ""Department"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrDepartment
    Dim drTmp As clsDrDepartment = Nothing
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] " & _
          "FROM [Department]"
      For Each par As SqlClient.SqlParameter In aspParams
        If Not par.ParameterName.StartsWith("@") Then _
            Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
        ' The choice follows the runtime type of Value, not the parameter's SqlDbType, so a number
        ' passed as a String is compared with LIKE.
        If TypeOf (par.Value) Is String Then
          lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
        Else
          lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
        dbConnection.Open()
        Using dbCommand As New SqlCommand(strSQL, dbConnection)
          dbCommand.CommandTimeout = 15
          dbCommand.Parameters.AddRange(aspParams)
          Using dbDataAdapter As New SqlDataAdapter(dbCommand)
            Using dtTmp As New clsDtDepartment
              dbDataAdapter.Fill(dtTmp)
              If dtTmp.Rows.Count > 0 Then
                drTmp = CType(dtTmp.Rows(0), clsDrDepartment)
              End If
            End Using
          End Using
        End Using
        dbConnection.Close()
      End Using
      ' Returns the first matching row, or Nothing when no row matches. Without an ORDER BY, which
      ' match comes first is up to the server.
      Return drTmp
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbDepartment.GetDataRow: " & _
          "Error retrieving data from table ""Department"": " & ex.Message, ex)
    End Try
  End Function

#End Region

End Class
