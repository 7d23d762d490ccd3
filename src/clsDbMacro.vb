Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbMacro
#Region "Insert"
    ''' <summary>
    ''' Inserts an instance of <see cref="clsDrMacro" />
    ''' </summary>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <returns>Returns ID of inserted record</returns>
    ''' <remarks>Values can only be inserted for write-able columns</remarks>
    Friend Shared Function Insert(ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer) As Integer
        ' Opens its own connection from Settings.RmsConnectionString and closes it before
        ' returning. Returns the ID the database assigned to the new record.
        Try
            Const strSql As String = "INSERT INTO [Macro] ([RegisterID], [Caption], [AssignmentNumber]) VALUES (@RegisterID, @Caption, @AssignmentNumber)"
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)
                    ' The timeout is in seconds. Every command in this class uses 15.
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    ' No size is given, so the length is taken from the value. A Nothing caption
                    ' leaves Value unset, and SqlClient then does not send the parameter, so the
                    ' server rejects the statement rather than storing NULL.
                    cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As SqlCommand = New SqlCommand("SELECT @@Identity", cn)
                    cmd.CommandTimeout = 15
                    ' @@Identity is kept per connection, so it must be read on the same open
                    ' connection right after the insert. On a fresh connection it would be NULL,
                    ' and the CType of DBNull to Integer would throw, which surfaces as
                    ' ApplicationException.
                    Insert = CType(cmd.ExecuteScalar(), Integer)
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' An abort is rethrown unchanged rather than wrapped. Every other failure is wrapped
            ' with the method and table name, and the original is kept as InnerException.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Insert: Error inserting record to table ""Macro"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts an instance of <see cref="clsDrMacro" />
    ''' </summary>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <remarks>Values can only be inserted for write-able columns</remarks>
    Friend Shared Sub Insert(ByVal intID As Integer, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer)
        ' The caller supplies ID and nothing here checks it, so whether a given value is accepted
        ' is up to the database. Opens and closes its own connection.
        Try
            Const strSql As String = "INSERT INTO [Macro] ([ID], [RegisterID], [Caption], [AssignmentNumber]) VALUES (@ID, @RegisterID, @Caption, @AssignmentNumber)"
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Insert: Error inserting record to table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts an instance of <see cref="clsDrMacro" />
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <returns>Returns ID of inserted record</returns>
    ''' <remarks>Values can only be inserted for write-able columns</remarks>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer) As Integer
        ' scConnection must already be open. It is neither opened nor closed here; the caller owns
        ' it.
        Try
            Const strSql As String = "INSERT INTO [Macro] ([RegisterID], [Caption], [AssignmentNumber]) VALUES (@RegisterID, @Caption, @AssignmentNumber)"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                cmd.ExecuteNonQuery()
            End Using
            ' Runs on the caller's connection, right after the insert, so @@Identity refers to the
            ' row just added.
            Using cmd As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                cmd.CommandTimeout = 15
                Insert = CType(cmd.ExecuteScalar(), Integer)
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Insert: Error inserting record to table ""Macro"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts an instance of <see cref="clsDrMacro" />
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <remarks>Values can only be inserted for write-able columns</remarks>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer)
        ' Uses the caller's open connection and leaves it open. The ID is supplied by the caller.
        Try
            Const strSql As String = "INSERT INTO [Macro] ([ID], [RegisterID], [Caption], [AssignmentNumber]) VALUES (@ID, @RegisterID, @Caption, @AssignmentNumber)"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Insert: Error inserting record to table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts an instance of <see cref="clsDrMacro" />
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="stTransaction">[SqlTransaction] Transaction object</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <returns>Returns ID of inserted record</returns>
    ''' <remarks>Values can only be inserted for write-able columns</remarks>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer) As Integer
        ' stTransaction must belong to scConnection. Commit and rollback are left to the caller,
        ' and a failure here does not roll anything back.
        Try
            Const strSql As String = "INSERT INTO [Macro] ([RegisterID], [Caption], [AssignmentNumber]) VALUES (@RegisterID, @Caption, @AssignmentNumber)"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                cmd.ExecuteNonQuery()
            End Using
            ' The identity query is given the same transaction as the insert. SqlClient will not
            ' run a command without the pending transaction on that connection, and @@Identity has
            ' to be read in the same session.
            Using cmd As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmd.CommandTimeout = 15
                Insert = CType(cmd.ExecuteScalar(), Integer)
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Insert: Error inserting record to table ""Macro"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts an instance of <see cref="clsDrMacro" />
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="stTransaction">[SqlTransaction] Transaction object</param>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <remarks>Values can only be inserted for write-able columns</remarks>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer)
        ' Runs inside the caller's transaction, so the new row stays uncommitted until the caller
        ' commits.
        Try
            Const strSql As String = "INSERT INTO [Macro] ([ID], [RegisterID], [Caption], [AssignmentNumber]) VALUES (@ID, @RegisterID, @Caption, @AssignmentNumber)"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Insert: Error inserting record to table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Update"
    ''' <summary>
    ''' Updates a record in the "Macro" table.
    ''' </summary>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <remarks>Only updates records with matching ID</remarks>
    Friend Shared Sub Update(ByVal intID As Integer, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer)
        ' Overwrites all three writable columns of the record with this ID. A Nothing caption
        ' fails as described for Insert.
        Try
            Const strSql As String = "UPDATE [Macro] SET [RegisterID] = @RegisterID, [Caption] = @Caption, [AssignmentNumber] = @AssignmentNumber WHERE [ID] = @ID"
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                    ' The affected-row count is ignored, so an ID with no record updates nothing
                    ' and raises no error.
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Update: Error updating record in table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates a record in the "Macro" table. Only the columns named by the parameters are set.
    ''' </summary>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="aspParams">Array of parameters, constructed in code.</param>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Sets only the columns named by the parameters; all other columns keep their values.
        Try
            Dim aColumns As New Generic.List(Of String)
            Dim strSql As String
            For Each p As SqlParameter In aspParams
                ' The leading '@' is required because the name serves both as the SQL placeholder
                ' and, with the '@' removed, as the column name.
                If Not (p.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Each parameter name, minus its '@', becomes a column name: "@Caption" gives
                ' "[Caption] = @Caption". Names go into the SQL text as written, so they must be
                ' real Macro column names.
                aColumns.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            ' An empty array leaves nothing after SET, so the statement is invalid and fails as
            ' ApplicationException. The row is chosen only by @ID, which is added to the command
            ' below.
            strSql = "UPDATE [Macro] " & _
             "SET " & String.Join(", ", aColumns.ToArray()) & " " & _
             "WHERE [ID] = @ID"
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' These parameter objects are attached to this command's collection, and a
                    ' SqlParameter can belong to only one collection, so each call needs freshly
                    ' built parameters.
                    cmd.Parameters.AddRange(aspParams)
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Update: Error updating record in table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates a record in the "Macro" table.
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <remarks>Only updates records with matching ID</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer)
        ' Uses the caller's open connection and leaves it open.
        Try
            Const strSql As String = "UPDATE [Macro] SET [RegisterID] = @RegisterID, [Caption] = @Caption, [AssignmentNumber] = @AssignmentNumber WHERE [ID] = @ID"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Update: Error updating record in table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates a record in the "Macro" table. Only the columns named by the parameters are set.
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="aspParams">Array of parameters, constructed in code.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlParameter)
        ' Same rules as the ParamArray Update above, but runs on the caller's open connection.
        Try
            Dim aColumns As New Generic.List(Of String)
            Dim strSql As String
            For Each p As SqlParameter In aspParams
                If Not (p.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                aColumns.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            strSql = "UPDATE [Macro] " & _
             "SET " & String.Join(", ", aColumns.ToArray()) & " " & _
             "WHERE [ID] = @ID"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Update: Error updating record in table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates a record in the "Macro" table.
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="stTransaction">[SqlTransaction] Transaction object</param>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="intRegisterID">Table column: Macro.RegisterID</param>
    ''' <param name="strCaption">Table column: Macro.Caption</param>
    ''' <param name="intAssignmentNumber">Table column: Macro.AssignmentNumber</param>
    ''' <remarks>Only updates records with matching ID</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intRegisterID As Integer, _
     ByVal strCaption As String, _
     ByVal intAssignmentNumber As Integer)
        ' Runs inside the caller's transaction, so the change is visible elsewhere only after the
        ' caller commits.
        Try
            Const strSql As String = "UPDATE [Macro] SET [RegisterID] = @RegisterID, [Caption] = @Caption, [AssignmentNumber] = @AssignmentNumber WHERE [ID] = @ID"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmd.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmd.Parameters.Add("@AssignmentNumber", SqlDbType.Int).Value = intAssignmentNumber
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Update: Error updating record in table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates a record in the "Macro" table. Only the columns named by the parameters are set.
    ''' </summary>
    ''' <param name="scConnection">[SqlConnection] Connection object</param>
    ''' <param name="stTransaction">[SqlTransaction] Transaction object</param>
    ''' <param name="intID">Table column: Macro.ID</param>
    ''' <param name="aspParams">Array of parameters, constructed in code.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlParameter)
        ' Same column-from-name rules as the other ParamArray Update overloads, run inside the
        ' caller's transaction.
        Try
            Dim aColumns As New Generic.List(Of String)
            Dim strSql As String
            For Each p As SqlParameter In aspParams
                If Not (p.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                aColumns.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            strSql = "UPDATE [Macro] " & _
             "SET " & String.Join(", ", aColumns.ToArray()) & " " & _
             "WHERE [ID] = @ID"
            Using cmd As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.Update: Error updating record in table ""Macro"": " & ex.Message, ex)
        End Try
    End Sub


#End Region

#Region "GetDataRow"
    ''' <summary>
    ''' Returns data row from the "Macro" table
    ''' </summary>
    ''' <returns>Returns an instance of <see cref="clsDrMacro" /></returns>
    Friend Shared Function GetDataRow() As clsDrMacro
        Dim dr As clsDrMacro = Nothing

        Try
            ' With no filter, this returns the first row of the whole table in no defined order,
            ' or Nothing if the table is empty.
            Const strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        Using dt As clsDtMacro = New clsDtMacro
                            ' Fill loads every row the query returns into dt, although only the
                            ' first is kept.
                            da.Fill(dt)
                            If (dt.Rows.Count > 0) Then
                                dr = CType(dt.Rows(0), clsDrMacro)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Returns data row from the "Macro" table.
    ''' </summary>
    ''' <param name="aspParams">Array of parameters, constructed in code.</param>
    ''' <returns>Returns an instance of <see cref="clsDrMacro" /></returns>
    ''' <remarks>Uses a logical AND clause to compare all properties with a valid value.</remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrMacro
        Dim dr As clsDrMacro = Nothing

        Try
            Dim aColumns As New Generic.List(Of String)
            For Each p As SqlParameter In aspParams
                If Not (p.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Builds the column list the same way as Update, and the conditions are joined
                ' with AND, so a row must match every given value. Trim also removes any trailing
                ' '@'.
                aColumns.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next
            Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"
            ' With no parameters there is no WHERE clause, and the whole table is read.
            If (aColumns.Count > 0) Then
                strSql &= " WHERE " & Join(aColumns.ToArray(), " AND ")
            End If
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        Using dt As clsDtMacro = New clsDtMacro()
                            da.Fill(dt)
                            ' Only the first row is returned. With no ORDER BY, which matching row
                            ' comes first is up to the server. Nothing is returned when no row
                            ' matches.
                            If (dt.Rows.Count > 0) Then
                                dr = CType(dt.Rows(0), clsDrMacro)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Returns data row from the "Macro" table. Uses comparator "LIKE" rather than "=" in the WHERE clause.
    ''' </summary>
    ''' <param name="aspParams">Array of parameters, constructed in code.</param>
    ''' <returns>Returns an instance of <see cref="clsDrMacro" /></returns>
    ''' <remarks>With SQL Server, "LIKE" is the same as "=" unless the value contains a wildcard character.</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrMacro
        Dim dr As clsDrMacro = Nothing

        Try
            Dim aColumns As New Generic.List(Of String)
            For Each p As SqlParameter In aspParams
                If Not (p.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Only String values use LIKE, so '%' and '_' in them act as wildcards: "@Caption"
                ' set to "Sale%" matches any caption starting with "Sale". Values of any other
                ' type, including DBNull, are compared with "=".
                If TypeOf (p.Value) Is String Then
                    aColumns.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    aColumns.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"
            ' As in GetDataRow, an empty array reads the whole table and returns its first row.
            If (aColumns.Count > 0) Then
                strSql &= " WHERE " & Join(aColumns.ToArray(), " AND ")
            End If
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        Using dt As clsDtMacro = New clsDtMacro()
                            da.Fill(dt)
                            If (dt.Rows.Count > 0) Then
                                dr = CType(dt.Rows(0), clsDrMacro)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

        Return dr
    End Function

#End Region

End Class
