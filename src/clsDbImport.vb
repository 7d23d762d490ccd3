' Reads and writes rows of the [Import] table through parameterized SQL, offering insert, update
' and single-row read operations. Most operations come in three overloads: one opens and closes
' its own connection from modDeclarations.Settings.RmsConnectionString, one runs on a connection
' the caller passes in, and one also enlists a caller-supplied transaction. Inserts that omit the
' ID let the database assign it and then read it back with SELECT @@Identity on the same
' connection, while the ID-taking inserts write the key the caller gives. The ParamArray overloads
' build their SET or WHERE clause from SqlParameter names, so a parameter called "@Filename"
' targets column [Filename]. Every method rethrows ThreadAbortException unchanged and wraps any
' other failure in an ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbImport

#Region "Insert"

  ''' <summary>
  ''' Inserts a row without an ID, then returns the key the database generated for it, using a
  ''' private connection that lives only for this call.
  ''' </summary>
  Friend Overloads Shared Function Insert(ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String) As Integer

    Try

      Const cSQL As String = "INSERT INTO [Import] ([Date], [Type], [Filename]) VALUES (@Date, @Type, @Filename)"

      ' The INSERT and the identity SELECT share this one connection, because @@Identity reports
      ' the last identity value generated in the current session and would not see the INSERT from
      ' another connection.
      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlClient.SqlCommand(cSQL, cn)
          ' Each command gets a 15-second timeout, applied the same way throughout this class.
          cm.CommandTimeout = 15
          cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
          cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
          cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
          cm.ExecuteNonQuery()
        End Using

        ' This is a second round trip to the server. @@Identity comes back as a numeric value, and
        ' CInt narrows it to the Integer this function returns.
        Using cm As New SqlClient.SqlCommand("SELECT @@Identity", cn)
          cm.CommandTimeout = 15
          Insert = CInt(cm.ExecuteScalar)
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' Thread aborts are rethrown as-is so they are not disguised as data errors by the wrapper
      ' below.
      Throw

    Catch ex As Exception
      ' Other failures are reported with the method and table name prefixed to the original
      ' message, and the original exception is kept as InnerException.
      Throw New ApplicationException("clsDbImport.Insert: Error inserting record to table ""Import"": " & ex.Message, ex)

    End Try

  End Function

  ''' <summary>
  ''' Inserts a row with an ID chosen by the caller. Since the key is already known, nothing is read
  ''' back and the method is a Sub.
  ''' </summary>
  Friend Overloads Shared Sub Insert(ByVal intID As Integer, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String)

    Try

      Const cSQL As String = "INSERT INTO [Import] ([ID], [Date], [Type], [Filename]) VALUES (@ID, @Date, @Type, @Filename)"

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlClient.SqlCommand(cSQL, cn)
          cm.CommandTimeout = 15
          cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
          cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
          cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
          cm.ExecuteNonQuery()
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Insert: Error inserting record to table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Runs on the caller's connection. The connection must already be open, because this method
  ''' never calls Open, and it stays open afterwards for the caller to manage. If that connection
  ''' has a pending local transaction, ADO.NET rejects a command that carries no transaction, so use
  ''' the overload that takes a transaction instead.
  ''' </summary>
  Friend Overloads Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String) As Integer

    Try

      Const cSQL As String = "INSERT INTO [Import] ([Date], [Type], [Filename]) VALUES (@Date, @Type, @Filename)"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
        cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
        cm.ExecuteNonQuery()
      End Using

      ' Reading the identity on the same caller connection keeps the value tied to the INSERT just
      ' executed.
      Using cm As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
        cm.CommandTimeout = 15
        Insert = CInt(cm.ExecuteScalar)
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Insert: Error inserting record to table ""Import"": " & ex.Message, ex)

    End Try

  End Function

  ''' <summary>
  ''' This is the explicit-ID insert on a caller-owned open connection; no identity value is read
  ''' back.
  ''' </summary>
  Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String)

    Try

      Const cSQL As String = "INSERT INTO [Import] ([ID], [Date], [Type], [Filename]) VALUES (@ID, @Date, @Type, @Filename)"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
        cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
        cm.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Insert: Error inserting record to table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Both the INSERT and the identity SELECT run inside stTransaction. The returned ID is known
  ''' before the transaction commits, and it will not exist in the table if the caller rolls back.
  ''' </summary>
  Friend Overloads Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String) As Integer

    Try

      Const cSQL As String = "INSERT INTO [Import] ([Date], [Type], [Filename]) VALUES (@Date, @Type, @Filename)"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection, stTransaction)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
        cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
        cm.ExecuteNonQuery()
      End Using

      ' The SELECT must carry the same transaction too, since a command on a connection with a
      ' pending transaction is rejected without it.
      Using cm As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        cm.CommandTimeout = 15
        Insert = CInt(cm.ExecuteScalar)
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Insert: Error inserting record to table ""Import"": " & ex.Message, ex)

    End Try

  End Function

  ''' <summary>
  ''' This explicit-ID insert runs inside the caller's transaction, so committing or rolling back is
  ''' up to the caller.
  ''' </summary>
  Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String)

    Try

      Const cSQL As String = "INSERT INTO [Import] ([ID], [Date], [Type], [Filename]) VALUES (@ID, @Date, @Type, @Filename)"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection, stTransaction)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
        cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
        cm.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Insert: Error inserting record to table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

#End Region ' Insert

#Region "Update"

  ''' <summary>
  ''' Overwrites [Date], [Type] and [Filename] for the row whose ID equals intID. The affected-row
  ''' count is discarded, so an ID that matches nothing completes without any error.
  ''' </summary>
  Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String)

    Try

      Const cSQL As String = "UPDATE [Import] SET [Date] = @Date, [Type] = @Type, [Filename] = @Filename WHERE [ID] = @ID"

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlClient.SqlCommand(cSQL, cn)
          cm.CommandTimeout = 15
          cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
          cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
          cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
          cm.ExecuteNonQuery()
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Update: Error updating record in table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

  Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)

    Try

      Dim lstsets As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' The parameter name is used both as the placeholder in the SQL text and, with the leading
        ' @ removed, as the column name, so a name without @ is refused before any SQL is run.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' TrimStart strips only leading @ characters, which turns "@Filename" into the column
        ' reference [Filename].
        lstsets.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If no parameters are passed, the list is empty and the text becomes "UPDATE [Import] SET
      ' WHERE [ID] = @ID". The server rejects that statement, and the error surfaces as the
      ' wrapped ApplicationException.
      Dim cSQL As String = "UPDATE [Import] SET " & String.Join(", ", lstsets.ToArray) & " WHERE [ID] = @ID"

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlClient.SqlCommand(cSQL, cn)
          cm.CommandTimeout = 15
          ' The method always supplies @ID itself, so callers pass only the columns they want to
          ' change.
          cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' The caller's SqlParameter objects are attached directly to this command, keeping
          ' whatever SqlDbType and Value the caller set on them.
          cm.Parameters.AddRange(aspParams)
          cm.ExecuteNonQuery()
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Update: Error updating record in table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' This is the full-row update on a caller-owned connection that is already open and is left open
  ''' afterwards.
  ''' </summary>
  Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String)

    Try

      Const cSQL As String = "UPDATE [Import] SET [Date] = @Date, [Type] = @Type, [Filename] = @Filename WHERE [ID] = @ID"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
        cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
        cm.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Update: Error updating record in table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' This is the column-selective update on a caller-owned open connection; it builds the SET
  ''' clause exactly as the self-connecting overload does.
  ''' </summary>
  Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)

    Try

      Dim lstsets As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstsets.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' The SET list joins the fragments with ", " in the order the parameters were passed.
      Dim cSQL As String = "UPDATE [Import] SET " & String.Join(", ", lstsets.ToArray) & " WHERE [ID] = @ID"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cm.Parameters.AddRange(aspParams)
        cm.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Update: Error updating record in table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' This full-row update is enlisted in the caller's transaction, so its effect is visible to
  ''' other sessions only after the caller commits.
  ''' </summary>
  Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal dtDate As Date, ByVal shtType As Int16, ByVal strFilename As String)

    Try

      Const cSQL As String = "UPDATE [Import] SET [Date] = @Date, [Type] = @Type, [Filename] = @Filename WHERE [ID] = @ID"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection, stTransaction)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
        cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
        cm.Parameters.Add("@Filename", SqlDbType.NVarChar).Value = strFilename
        cm.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Update: Error updating record in table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' This column-selective update runs inside the caller's transaction, with the same @-prefix
  ''' check and SET construction as the other ParamArray overloads.
  ''' </summary>
  Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)

    Try

      Dim lstsets As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstsets.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      Dim cSQL As String = "UPDATE [Import] SET " & String.Join(", ", lstsets.ToArray) & " WHERE [ID] = @ID"

      Using cm As New SqlClient.SqlCommand(cSQL, scConnection, stTransaction)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cm.Parameters.AddRange(aspParams)
        cm.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.Update: Error updating record in table ""Import"": " & ex.Message, ex)

    End Try

  End Sub

#End Region ' Update

#Region "Read"

  ''' <summary>
  ''' Loads every row of [Import] into the typed table and returns the first one, or Nothing if the
  ''' table is empty. The query has no ORDER BY, so which row counts as first is whatever order the
  ''' server returns.
  ''' </summary>
  Friend Overloads Shared Function GetDataRow() As clsDrImport

    ' Nothing is set up front so that an empty result leaves the function returning Nothing
    ' instead of failing.
    GetDataRow = Nothing

    Try

      Const cSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(cSQL, cn)
          cm.CommandTimeout = 15
          Using da As New SqlClient.SqlDataAdapter(cm)
            Using dt As New clsDtImport
              ' Fill reads the whole result set into clsDtImport, even though only row 0 is handed
              ' back.
              da.Fill(dt)
              If dt.Rows.Count > 0 Then
                ' The DataRow from the typed table is cast to clsDrImport, the row type this
                ' function returns.
                GetDataRow = CType(dt.Rows(0), clsDrImport)
              End If
            End Using
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)

    End Try

  End Function

  ''' <summary>
  ''' Returns the first row matching all the given column = value conditions, combined with AND.
  ''' With no parameters there is no WHERE clause, and it behaves like the parameterless overload.
  ''' </summary>
  Friend Overloads Shared Function GetDataRow(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrImport

    GetDataRow = Nothing

    Try

      Dim lstWhere As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes @ from both ends of the name, so "@Type" becomes the column reference
        ' [Type].
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      Dim cSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
      ' Join here is the Visual Basic Strings.Join, so @Type = 2 and @Filename = "x" give " WHERE
      ' [Type] = @Type AND [Filename] = @Filename".
      If lstWhere.Count > 0 Then cSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(cSQL, cn)
          cm.CommandTimeout = 15
          ' These are the same parameter objects whose names built the WHERE clause, so every
          ' placeholder in the text has a bound value.
          cm.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cm)
            Using dt As New clsDtImport
              da.Fill(dt)
              If dt.Rows.Count > 0 Then
                GetDataRow = CType(dt.Rows(0), clsDrImport)
              End If
            End Using
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)

    End Try

  End Function

  Friend Overloads Shared Function GetDataRowLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrImport

    GetDataRowLike = Nothing

    Try

      Dim lstWhere As New List(Of String)
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The choice is made from the runtime type of Value, not from SqlDbType. A Date or Int16
        ' value falls to the equality branch, while a String value always uses LIKE.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      Dim cSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
      ' Conditions are combined with AND, so a mix such as [Filename] LIKE @Filename AND [Type] =
      ' @Type requires both to hold.
      If lstWhere.Count > 0 Then cSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(cSQL, cn)
          cm.CommandTimeout = 15
          cm.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cm)
            Using dt As New clsDtImport
              da.Fill(dt)
              ' As in the other read methods, only the first matching row is returned, and Nothing
              ' is returned when no row matches.
              If dt.Rows.Count > 0 Then
                GetDataRowLike = CType(dt.Rows(0), clsDrImport)
              End If
            End Using
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)

    End Try

  End Function

#End Region ' Read

End Class
