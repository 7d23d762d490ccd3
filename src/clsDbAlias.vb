Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAlias

#Region " Insert Methods "

    ''' <summary>
    ''' This overload inserts a record to the database table "Alias",
    ''' using its own database connection.
    ''' </summary>
    Friend Overloads Shared Function Insert(ByVal intItemID As Integer, ByVal strAlias As String) As Integer
        ' Opens and closes its own connection on each call, so the insert commits on its own and
        ' cannot join a caller's transaction. Returns the new row's identity value.
        Try
            Dim strSQL As String = "INSERT INTO [Alias] ([ItemID], [Alias]) VALUES (@ItemID, @Alias)"
            Dim intID As Integer
            Using dbConnection As New SqlConnection(Settings.RmsConnectionString), _
                  dbCommand As New SqlCommand(strSQL, dbConnection)
                dbConnection.Open()
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                ' A Nothing strAlias is sent as an unsupplied parameter rather than NULL, so the
                ' statement fails. No size is given, so it is taken from the value's length.
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Insert record and get record ID.
                dbCommand.ExecuteNonQuery()
                ' @@Identity reports the last identity value generated in this session, so it is
                ' read on the same connection as the insert. A fresh connection would have none.
                ' It also counts identities produced by triggers in that session.
                Using scCmd As New SqlCommand("SELECT @@Identity", dbConnection)
                    scCmd.CommandTimeout = 15
                    ' If no identity value was generated in the session, ExecuteScalar returns
                    ' DBNull and CInt throws. That failure surfaces as the ApplicationException
                    ' below.
                    intID = CInt(scCmd.ExecuteScalar)
                End Using
                dbConnection.Close()
            End Using
            Return intID
        Catch exThread As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not wrapped and reported as a data
            ' error.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the method name, and the original stays in
            ' InnerException.
            Throw New ApplicationException("clsDbAlias.Insert: Error inserting record to table ""Alias"": " & ex.Message, ex)
        End Try
    End Function ' Insert

    ''' <summary>
    ''' This overload inserts a record to the database table "Alias",
    ''' using its own database connection.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal intID As Integer, ByVal intItemID As Integer, ByVal strAlias As String)
        ' Stores the caller's ID in [ID] instead of reading one back, so nothing is returned.
        Try
            Dim strSQL As String = "INSERT INTO [Alias] ([ID], [ItemID], [Alias]) VALUES (@ID, @ItemID, @Alias)"
            Using dbConnection As New SqlConnection(Settings.RmsConnectionString), _
                  dbCommand As New SqlCommand(strSQL, dbConnection)
                dbConnection.Open()
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Insert record.
                dbCommand.ExecuteNonQuery()
                dbConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Insert: Error inserting record to table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Insert

    ''' <summary>
    ''' This overload inserts a record to the database table "Alias",
    ''' and assumes that a database connection is already open.
    ''' </summary>
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, _
                                            ByVal intItemID As Integer, ByVal strAlias As String) As Integer
        ' The caller owns scConnection: it must already be open, and it stays open afterwards. If
        ' a local transaction is pending on it, these commands are refused, so the transaction
        ' overloads must be used instead.
        Try
            Dim strSQL As String = "INSERT INTO [Alias] ([ItemID], [Alias]) VALUES (@ItemID, @Alias)"
            Using dbCommand As New SqlCommand(strSQL, scConnection)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Insert record.
                dbCommand.ExecuteNonQuery()
            End Using
            ' Runs after the insert command is disposed, but on the same open connection, which
            ' keeps @@Identity tied to that insert.
            Using scCmd As New SqlCommand("SELECT @@Identity", scConnection)
                scCmd.CommandTimeout = 15
                Return CInt(scCmd.ExecuteScalar)
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Insert: Error inserting record to table ""Alias"": " & ex.Message, ex)
        End Try
    End Function ' Insert

    ''' <summary>
    ''' This overload inserts a record to the database table "Alias",
    ''' and assumes that a database connection is already open.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, _
                                       ByVal intID As Integer, ByVal intItemID As Integer, ByVal strAlias As String)
        Try
            Dim strSQL As String = "INSERT INTO [Alias] ([ID], [ItemID], [Alias]) VALUES (@ID, @ItemID, @Alias)"
            Using dbCommand As New SqlCommand(strSQL, scConnection)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Insert record.
                dbCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Insert: Error inserting record to table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Insert

    ''' <summary>
    ''' This overload inserts a record to the database table "Alias",
    ''' and assumes that a database connection and transaction are already open.
    ''' </summary>
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                                            ByVal intItemID As Integer, ByVal strAlias As String) As Integer
        Try
            Dim strSQL As String = "INSERT INTO [Alias] ([ItemID], [Alias]) VALUES (@ItemID, @Alias)"
            ' A command on a connection with a pending local transaction must be given that
            ' transaction, or ADO.NET throws InvalidOperationException. Nothing is committed or
            ' rolled back here; the caller owns both.
            Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Insert record.
                dbCommand.ExecuteNonQuery()
            End Using
            ' Enlisted in the same transaction as the insert for the same reason. The returned ID
            ' is only final once the caller commits.
            Using scCmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                Return CInt(scCmd.ExecuteScalar)
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Insert: Error inserting record to table ""Alias"": " & ex.Message, ex)
        End Try
    End Function ' Insert

    ''' <summary>
    ''' This overload inserts a record to the database table "Alias",
    ''' and assumes that a database connection and transaction are already open.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                                       ByVal intID As Integer, ByVal intItemID As Integer, ByVal strAlias As String)
        Try
            Dim strSQL As String = "INSERT INTO [Alias] ([ID], [ItemID], [Alias]) VALUES (@ID, @ItemID, @Alias)"
            Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Insert record.
                dbCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Insert: Error inserting record to table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Insert

#End Region

#Region " Update Methods "

    ''' <summary>
    ''' This overload updates a record in the database table "Alias",
    ''' using its own database connection.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal intID As Integer, _
                                       ByVal intItemID As Integer, ByVal strAlias As String)
        ' Updates every column of the row with this ID. An ID with no row changes nothing and
        ' raises no error, since the affected-row count is not checked.
        Try
            Dim strSQL As String = "UPDATE [Alias] SET [ItemID] = @ItemID, [Alias] = @Alias WHERE [ID] = @ID"
            Using dbConnection As New SqlConnection(Settings.RmsConnectionString), _
                  dbCommand As New SqlCommand(strSQL, dbConnection)
                dbConnection.Open()
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                dbCommand.ExecuteNonQuery()
                dbConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Update: Error updating record in table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Update

    ''' <summary>
    ''' This overload updates a record in the database table "Alias",
    ''' using its own database connection.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Updates only the columns named by the parameters. Each name, without its leading '@',
        ' must be a column of [Alias].
        Dim objParamList As New List(Of String)
        Try
            ' Check each parameter name and add to list.
            For Each spParam As SqlParameter In aspParams
                ' Checked before any connection is opened, so a misnamed parameter fails without a
                ' server round trip. The throw is caught below and wrapped again.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Column names come from the parameter names and are joined into the SQL; only the
                ' values travel as parameters. For example, "@ItemID" and "@Alias" give "UPDATE
                ' [Alias] SET [ItemID] = @ItemID, [Alias] = @Alias WHERE [ID] = @ID".
                objParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' Build SQL string.
            Dim strSQL As String = "UPDATE [Alias] SET " & String.Join(", ", objParamList.ToArray) & " WHERE [ID] = @ID"
            ' The statement is fixed before connecting. With no parameters its SET list is empty
            ' and the server rejects it.
            Using dbConnection As New SqlConnection(Settings.RmsConnectionString)
                dbConnection.Open()
                Using dbCommand As New SqlCommand(strSQL, dbConnection)
                    dbCommand.CommandTimeout = 15
                    ' Set parameter values.
                    dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' aspParams must not include @ID, which is added above from intID. A
                    ' SqlParameter can belong to only one command's collection, so the same
                    ' instances cannot be reused in another command.
                    dbCommand.Parameters.AddRange(aspParams)
                    dbCommand.ExecuteNonQuery()
                End Using
                dbConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Update: Error updating record in table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Update

    ''' <summary>
    ''' This overload updates a record in the database table "Alias",
    ''' and assumes that a database connection is already open.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
                                       ByVal intID As Integer, _
                                       ByVal intItemID As Integer, ByVal strAlias As String)
        Try
            Dim strSQL As String = "UPDATE [Alias] SET [ItemID] = @ItemID, [Alias] = @Alias WHERE [ID] = @ID"
            Using dbCommand As New SqlCommand(strSQL, scConnection)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Update record.
                dbCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Update: Error updating record in table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Update

    ''' <summary>
    ''' This overload updates a record in the database table "Alias",
    ''' and assumes that a database connection is already open.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
                                       ByVal intID As Integer, _
                                       ByVal ParamArray aspParams() As SqlParameter)
        ' Same rules as the parameter-list overload above, but on the caller's open connection.
        Dim objParamList As New List(Of String)
        Try
            ' Check each parameter name and add to list.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                objParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' Build SQL string.
            Dim strSQL As String = "UPDATE [Alias] SET " & String.Join(", ", objParamList.ToArray) & " WHERE [ID] = @ID"
            Using dbCommand As New SqlCommand(strSQL, scConnection)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.AddRange(aspParams)
                dbCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Update: Error updating record in table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Update

    ''' <summary>
    ''' This overload updates a record in the database table "Alias",
    ''' and assumes that a database connection and transaction are already open.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                                       ByVal intID As Integer, _
                                       ByVal intItemID As Integer, ByVal strAlias As String)
        Try
            Dim strSQL As String = "UPDATE [Alias] SET [ItemID] = @ItemID, [Alias] = @Alias WHERE [ID] = @ID"
            Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                dbCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                ' Update record.
                dbCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Update: Error updating record in table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Update

    ''' <summary>
    ''' This overload updates a record in the database table "Alias",
    ''' and assumes that a database connection and transaction are already open.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                                       ByVal intID As Integer, _
                                       ByVal ParamArray aspParams() As SqlParameter)
        Dim objParamList As New List(Of String)
        Try
            ' Check each parameter name and add to list.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                objParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' Build SQL string.
            Dim strSQL As String = "UPDATE [Alias] SET " & String.Join(", ", objParamList.ToArray) & " WHERE [ID] = @ID"
            ' The transaction is attached for the same reason as in the transaction overloads of
            ' Insert.
            Using dbCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                dbCommand.CommandTimeout = 15
                ' Set parameter values.
                dbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                dbCommand.Parameters.AddRange(aspParams)
                dbCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.Update: Error updating record in table ""Alias"": " & ex.Message, ex)
        End Try
    End Sub ' Update

#End Region

#Region " GetDataRow Methods "

    ''' <summary>
    ''' Returns a clsDrAlias object, as defined by the specified parameters.
    ''' </summary>
    ''' <returns>clsDrAlias object (first record)</returns>
    ''' <remarks>
    ''' If the SQL query returns no records, a Nothing value is returned.
    ''' </remarks>
    Friend Shared Function GetDataRow() As clsDbAlias.clsDrAlias
        ' Reads the whole table without a filter and keeps only the first row. Without ORDER BY
        ' the server decides which row comes first. Returns Nothing when the table is empty.
        Dim drAlias As clsDbAlias.clsDrAlias = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"
            Using dbConnection As New SqlConnection(Settings.RmsConnectionString), _
                  dbCommand As New SqlCommand(strSQL, dbConnection)
                dbConnection.Open()
                dbCommand.CommandTimeout = 15
                Using dapAlias As New SqlDataAdapter(dbCommand)
                    Using dtAlias As New clsDtAlias
                        dapAlias.Fill(dtAlias)
                        If dtAlias.Rows.Count > 0 Then
                            ' The cast requires clsDtAlias to create clsDrAlias rows; any other
                            ' row type throws InvalidCastException.
                            drAlias = DirectCast(dtAlias.Rows(0), clsDrAlias)
                        End If
                    End Using
                End Using
                dbConnection.Close()
            End Using
            Return drAlias 'Will only return first (or only) record found.
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " & ex.Message, ex)
        End Try
    End Function ' GetDataRow

    ''' <summary>
    ''' Returns a clsDrAlias object, as defined by the specified parameters.
    ''' </summary>
    ''' <returns>clsDrAlias object (first record, optionally filtered by SQL parameters)</returns>
    ''' <remarks>
    ''' If the SQL query returns no records, a Nothing value is returned.
    ''' </remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDbAlias.clsDrAlias
        ' Returns the first row that matches all parameters, joined with AND; with no parameters
        ' it behaves like GetDataRow(). Row order is not defined, so when several rows match, the
        ' server decides which one is returned.
        Dim drAlias As clsDbAlias.clsDrAlias = Nothing
        Try
            ' Build dynamic WHERE clause to include each parameter.
            Dim aliParams As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends, so "@ItemID" gives "[ItemID] = @ItemID". A
                ' parameter whose value is null matches no row, since "=" with NULL is never true
                ' under default SQL Server settings.
                aliParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If aliParams.Count > 0 Then strSQL &= " WHERE " & Join(aliParams.ToArray, " AND ")
            Using dbConnection As New SqlConnection(Settings.RmsConnectionString), _
                    dbCommand As New SqlCommand(strSQL, dbConnection)
                dbConnection.Open()
                dbCommand.CommandTimeout = 15
                ' Add paramaters.
                dbCommand.Parameters.AddRange(aspParams)
                Using dapAlias As New SqlDataAdapter(dbCommand)
                    Using dtAlias As New clsDtAlias
                        dapAlias.Fill(dtAlias)
                        If dtAlias.Rows.Count > 0 Then
                            drAlias = DirectCast(dtAlias.Rows(0), clsDrAlias)
                        End If
                    End Using
                End Using
                dbConnection.Close()
            End Using
            Return drAlias 'Will only return first (or only) record found.
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " & ex.Message, ex)
        End Try
    End Function ' GetDataRow

    ''' <summary>
    ''' Returns a clsDrAlias object, as defined by the specified parameters.
    ''' </summary>
    ''' <returns>clsDrAlias object (first record, optionally filtered by SQL parameters)</returns>
    ''' <remarks>
    ''' If the SQL query returns no records, a Nothing value is returned.
    ''' </remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbAlias.clsDrAlias
        ' Like GetDataRow with parameters, but string values are compared with LIKE, so callers
        ' supply their own wildcards. For example, "@Alias" with "ABC%" gives "[Alias] LIKE
        ' @Alias" and matches aliases beginning with ABC.
        Dim drAlias As clsDbAlias.clsDrAlias = Nothing
        Try
            ' Build dynamic WHERE clause to include each parameter.
            Dim aliParams As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice follows the value's runtime type. Nothing and DBNull values are not
                ' String, so they fall through to "=".
                If TypeOf spParam.Value Is String Then
                    aliParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aliParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If aliParams.Count > 0 Then strSQL &= " WHERE " & Join(aliParams.ToArray, " AND ")
            Using dbConnection As New SqlConnection(Settings.RmsConnectionString), _
                  dbCommand As New SqlCommand(strSQL, dbConnection)
                dbConnection.Open()
                dbCommand.CommandTimeout = 15
                dbCommand.Parameters.AddRange(aspParams)
                Using dapAlias As New SqlDataAdapter(dbCommand)
                    Using dtAlias As New clsDtAlias
                        dapAlias.Fill(dtAlias)
                        If dtAlias.Rows.Count > 0 Then
                            drAlias = DirectCast(dtAlias.Rows(0), clsDrAlias)
                        End If
                    End Using
                End Using
                dbConnection.Close()
            End Using
            Return drAlias 'Will only return first (or only) record found.
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " & ex.Message, ex)
        End Try
    End Function ' GetDataRowLike

#End Region

End Class
