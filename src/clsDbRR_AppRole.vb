' Writes rows to the RR_AppRole table through parameterized INSERT and UPDATE statements run by
' SqlClient, as a set of shared overloads on one partial class. The overloads differ on three
' axes: whether the new row's ID comes from the database or from the caller, whether the method
' opens its own connection from Settings.RmsConnectionString or uses an open connection the caller
' owns, and whether the commands join a caller's SqlTransaction. Each write builds its SQL text,
' binds every value as a typed parameter and runs ExecuteNonQuery with a 15 second timeout. Null
' Privileges and Rules are stored as database NULL. Every failure except a thread abort is
' rethrown as an ApplicationException that names the method and table and keeps the original as
' its inner exception.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbRR_AppRole

  ''' <summary>
  ''' Inserts one row, lets the database choose the ID, and returns that ID. It opens and owns a
  ''' short-lived connection, so the insert commits on its own and can't be combined with other work
  ''' in one transaction; use the connection or transaction overloads for that.
  ''' </summary>
  Friend Shared Function Insert(ByVal intAppID As Integer, _
                                ByVal strCode As String, _
                                ByVal strName As String, _
                                ByVal blnInactive As Boolean, _
                                ByVal intOptions As Integer, _
                                ByVal strPrivileges As String, _
                                ByVal strRules As String, _
                                ByVal intDefaultTo As Integer) As Integer

    Dim strSQL As String
    Dim intNewID As Integer

    Try

      ' Omits [ID] from the column list so the database assigns it. The @@Identity query below
      ' then reads it back.
      strSQL = "INSERT INTO [RR_AppRole] ([AppID], " & _
                                        "[Code], " & _
                                        "[Name], " & _
                                        "[Inactive], " & _
                                        "[Options], " & _
                                        "[Privileges], " & _
                                        "[Rules], " & _
                                        "[DefaultTo]) " & _
                            "VALUES (@AppID, " & _
                                    "@Code, " & _
                                    "@Name, " & _
                                    "@Inactive, " & _
                                    "@Options, " & _
                                    "@Privileges, " & _
                                    "@Rules, " & _
                                    "@DefaultTo)"

      ' The connection lives only for this call. The identity query must run on this same open
      ' connection, because @@Identity is scoped to the session that did the insert.
      Using cn As New SqlConnection(Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSQL, cn)
          With cm
            ' Timeout is in seconds; a slower statement raises a SqlException, which the Catch
            ' below wraps.
            .CommandTimeout = 15
            .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
            ' Code and Name get no DBNull substitution. If either is Nothing, SqlClient treats the
            ' parameter as not supplied and SQL Server rejects the statement, which surfaces as
            ' the wrapped ApplicationException.
            .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
            .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
            .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
            .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
            ' Privileges and Rules may be Nothing. A Nothing parameter value would be sent as "not
            ' supplied" rather than NULL, so DBNull.Value is bound explicitly to store a real
            ' NULL. An empty string is not Nothing and is stored as an empty string.
            If strPrivileges Is Nothing Then
              .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
            Else
              .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
            End If
            If strRules Is Nothing Then
              .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
            Else
              .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
            End If
            .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

            ' The affected-row count is discarded. A failed insert, such as a constraint
            ' violation, surfaces only as an exception.
            .ExecuteNonQuery()
          End With
        End Using

        ' Runs as a second command after the insert has finished on the same connection, so the
        ' session's last identity value is the one just generated.
        Using cm As New SqlCommand("SELECT @@Identity", cn)
          cm.CommandTimeout = 15
          ' @@Identity comes back as a numeric value, and CType narrows it to Integer. If the
          ' session has produced no identity, the scalar is DBNull and the cast throws, which the
          ' Catch reports as an insert error.
          intNewID = CType(cm.ExecuteScalar, Integer)
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' Thread aborts are rethrown untouched. This clause must stay ahead of the general Exception
      ' clause, or the abort would be wrapped like an ordinary database error.
      Throw

    Catch ex As Exception
      ' The wrapper adds the method and table to the message and keeps the original exception as
      ' InnerException, so callers can still inspect the SqlException number.
      Throw New ApplicationException("clsDbRR_AppRole.Insert: Error inserting record to table ""RR_AppRole"": " & ex.Message, ex)

    End Try

    ' Reached only when both commands succeeded; any failure leaves the method by the Throw above.
    Return intNewID

  End Function

  ''' <summary>
  ''' Inserts one row with an ID the caller supplies and returns nothing, since the ID is already
  ''' known. Like the first overload, it opens and owns its own connection.
  ''' </summary>
  Friend Shared Sub Insert(ByVal intID As Integer, _
                           ByVal intAppID As Integer, _
                           ByVal strCode As String, _
                           ByVal strName As String, _
                           ByVal blnInactive As Boolean, _
                           ByVal intOptions As Integer, _
                           ByVal strPrivileges As String, _
                           ByVal strRules As String, _
                           ByVal intDefaultTo As Integer)

    Dim strSQL As String

    Try

      ' [ID] is in the column list here and bound from intID. Whether SQL Server accepts an
      ' explicit value depends on how the table defines that column, and a duplicate ID fails as a
      ' key or constraint violation.
      strSQL = "INSERT INTO [RR_AppRole] ([ID], " & _
                                        "[AppID], " & _
                                        "[Code], " & _
                                        "[Name], " & _
                                        "[Inactive], " & _
                                        "[Options], " & _
                                        "[Privileges], " & _
                                        "[Rules], " & _
                                        "[DefaultTo]) " & _
                            "VALUES (@ID, " & _
                                    "@AppID, " & _
                                    "@Code, " & _
                                    "@Name, " & _
                                    "@Inactive, " & _
                                    "@Options, " & _
                                    "@Privileges, " & _
                                    "@Rules, " & _
                                    "@DefaultTo)"

      Using cn As New SqlConnection(Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSQL, cn)
          With cm
            .CommandTimeout = 15
            ' Parameter order in the collection doesn't matter to SqlClient; each value is matched
            ' to the SQL text by its @name.
            .Parameters.Add("@ID", SqlDbType.Int).Value = intID
            .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
            .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
            .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
            .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
            .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
            If strPrivileges Is Nothing Then
              .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
            Else
              .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
            End If
            If strRules Is Nothing Then
              .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
            Else
              .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
            End If
            .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

            .ExecuteNonQuery()
          End With
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Insert: Error inserting record to table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Same insert-and-return-ID logic as the first overload, but it runs on scConnection, which the
  ''' caller must already have opened. The connection is neither opened nor closed here, so its
  ''' lifetime stays with the caller.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                ByVal intAppID As Integer, _
                                ByVal strCode As String, _
                                ByVal strName As String, _
                                ByVal blnInactive As Boolean, _
                                ByVal intOptions As Integer, _
                                ByVal strPrivileges As String, _
                                ByVal strRules As String, _
                                ByVal intDefaultTo As Integer) As Integer

    Dim strSQL As String
    Dim intNewID As Integer

    Try

      strSQL = "INSERT INTO [RR_AppRole] ([AppID], " & _
                                        "[Code], " & _
                                        "[Name], " & _
                                        "[Inactive], " & _
                                        "[Options], " & _
                                        "[Privileges], " & _
                                        "[Rules], " & _
                                        "[DefaultTo]) " & _
                            "VALUES (@AppID, " & _
                                    "@Code, " & _
                                    "@Name, " & _
                                    "@Inactive, " & _
                                    "@Options, " & _
                                    "@Privileges, " & _
                                    "@Rules, " & _
                                    "@DefaultTo)"

      ' No transaction is set on this command. If the caller has a local transaction pending on
      ' scConnection, SqlClient refuses to execute a command without one, so that case needs the
      ' overload that takes stTransaction.
      Using cm As New SqlCommand(strSQL, scConnection)
        With cm
          .CommandTimeout = 15
          .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
          .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
          .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
          If strPrivileges Is Nothing Then
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
          End If
          If strRules Is Nothing Then
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
          End If
          .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

          .ExecuteNonQuery()
        End With
      End Using

      ' Reuses scConnection so @@Identity reads the identity value from the same session as the
      ' insert just above.
      Using cm As New SqlCommand("SELECT @@Identity", scConnection)
        cm.CommandTimeout = 15
        intNewID = CType(cm.ExecuteScalar, Integer)
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Insert: Error inserting record to table ""RR_AppRole"": " & ex.Message, ex)

    End Try

    Return intNewID

  End Function

  ''' <summary>
  ''' Inserts a row with a caller-chosen ID on the caller's open connection. Nothing is returned and
  ''' the connection is left open for further work.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                           ByVal intID As Integer, _
                           ByVal intAppID As Integer, _
                           ByVal strCode As String, _
                           ByVal strName As String, _
                           ByVal blnInactive As Boolean, _
                           ByVal intOptions As Integer, _
                           ByVal strPrivileges As String, _
                           ByVal strRules As String, _
                           ByVal intDefaultTo As Integer)

    Dim strSQL As String

    Try

      strSQL = "INSERT INTO [RR_AppRole] ([ID], " & _
                                        "[AppID], " & _
                                        "[Code], " & _
                                        "[Name], " & _
                                        "[Inactive], " & _
                                        "[Options], " & _
                                        "[Privileges], " & _
                                        "[Rules], " & _
                                        "[DefaultTo]) " & _
                            "VALUES (@ID, " & _
                                    "@AppID, " & _
                                    "@Code, " & _
                                    "@Name, " & _
                                    "@Inactive, " & _
                                    "@Options, " & _
                                    "@Privileges, " & _
                                    "@Rules, " & _
                                    "@DefaultTo)"

      ' Runs outside any transaction; see the transaction overload when one is pending on
      ' scConnection.
      Using cm As New SqlCommand(strSQL, scConnection)
        With cm
          .CommandTimeout = 15
          .Parameters.Add("@ID", SqlDbType.Int).Value = intID
          .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
          .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
          .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
          If strPrivileges Is Nothing Then
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
          End If
          If strRules Is Nothing Then
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
          End If
          .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

          .ExecuteNonQuery()
        End With
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Insert: Error inserting record to table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Insert-and-return-ID inside the caller's transaction. Both the insert and the identity query
  ''' are enlisted in stTransaction, so the row and its ID become permanent only when the caller
  ''' commits. A rollback removes the row, and the returned ID then refers to no stored record.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                ByVal stTransaction As SqlTransaction, _
                                ByVal intAppID As Integer, _
                                ByVal strCode As String, _
                                ByVal strName As String, _
                                ByVal blnInactive As Boolean, _
                                ByVal intOptions As Integer, _
                                ByVal strPrivileges As String, _
                                ByVal strRules As String, _
                                ByVal intDefaultTo As Integer) As Integer

    Dim strSQL As String
    Dim intNewID As Integer

    Try

      strSQL = "INSERT INTO [RR_AppRole] ([AppID], " & _
                                        "[Code], " & _
                                        "[Name], " & _
                                        "[Inactive], " & _
                                        "[Options], " & _
                                        "[Privileges], " & _
                                        "[Rules], " & _
                                        "[DefaultTo]) " & _
                            "VALUES (@AppID, " & _
                                    "@Code, " & _
                                    "@Name, " & _
                                    "@Inactive, " & _
                                    "@Options, " & _
                                    "@Privileges, " & _
                                    "@Rules, " & _
                                    "@DefaultTo)"

      ' stTransaction must belong to scConnection; SqlClient rejects a command whose transaction
      ' belongs to a different connection.
      Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
        With cm
          .CommandTimeout = 15
          .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
          .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
          .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
          If strPrivileges Is Nothing Then
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
          End If
          If strRules Is Nothing Then
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
          End If
          .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

          .ExecuteNonQuery()
        End With
      End Using

      ' The identity query is also enlisted. Without the transaction argument it would fail while
      ' the transaction is pending, as noted for the connection-only overloads.
      Using cm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        cm.CommandTimeout = 15
        intNewID = CType(cm.ExecuteScalar, Integer)
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Insert: Error inserting record to table ""RR_AppRole"": " & ex.Message, ex)

    End Try

    Return intNewID

  End Function

  ''' <summary>
  ''' Explicit-ID insert inside the caller's transaction. Commit and rollback, and closing the
  ''' connection, remain the caller's job.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intID As Integer, _
                           ByVal intAppID As Integer, _
                           ByVal strCode As String, _
                           ByVal strName As String, _
                           ByVal blnInactive As Boolean, _
                           ByVal intOptions As Integer, _
                           ByVal strPrivileges As String, _
                           ByVal strRules As String, _
                           ByVal intDefaultTo As Integer)

    Dim strSQL As String

    Try

      strSQL = "INSERT INTO [RR_AppRole] ([ID], " & _
                                        "[AppID], " & _
                                        "[Code], " & _
                                        "[Name], " & _
                                        "[Inactive], " & _
                                        "[Options], " & _
                                        "[Privileges], " & _
                                        "[Rules], " & _
                                        "[DefaultTo]) " & _
                            "VALUES (@ID, " & _
                                    "@AppID, " & _
                                    "@Code, " & _
                                    "@Name, " & _
                                    "@Inactive, " & _
                                    "@Options, " & _
                                    "@Privileges, " & _
                                    "@Rules, " & _
                                    "@DefaultTo)"

      ' Enlisted in stTransaction, so this row stays uncommitted until the caller commits.
      Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
        With cm
          .CommandTimeout = 15
          .Parameters.Add("@ID", SqlDbType.Int).Value = intID
          .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
          .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
          .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
          If strPrivileges Is Nothing Then
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
          End If
          If strRules Is Nothing Then
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
          End If
          .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

          .ExecuteNonQuery()
        End With
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Insert: Error inserting record to table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Overwrites every data column of the row whose ID equals intID, using its own connection. All
  ''' eight columns are written, so a caller that wants to keep a value must pass the current one
  ''' back in.
  ''' </summary>
  Friend Shared Sub Update(ByVal intID As Integer, _
                           ByVal intAppID As Integer, _
                           ByVal strCode As String, _
                           ByVal strName As String, _
                           ByVal blnInactive As Boolean, _
                           ByVal intOptions As Integer, _
                           ByVal strPrivileges As String, _
                           ByVal strRules As String, _
                           ByVal intDefaultTo As Integer)

    Dim strSQL As String

    Try

      ' The WHERE clause matches on ID only. If no row has that ID, nothing changes and no error
      ' is raised.
      strSQL = "UPDATE [RR_AppRole] " & _
                  "SET [AppID] = @AppID, " & _
                      "[Code] = @Code, " & _
                      "[Name] = @Name, " & _
                      "[Inactive] = @Inactive, " & _
                      "[Options] = @Options, " & _
                      "[Privileges] = @Privileges, " & _
                      "[Rules] = @Rules, " & _
                      "[DefaultTo] = @DefaultTo " & _
                "WHERE [ID] = @ID"

      Using cn As New SqlConnection(Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSQL, cn)
          With cm
            .CommandTimeout = 15
            ' @ID is bound like the other values, so the key is never part of the SQL text itself.
            .Parameters.Add("@ID", SqlDbType.Int).Value = intID
            .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
            .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
            .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
            .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
            .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
            If strPrivileges Is Nothing Then
              ' Passing Nothing clears Privileges to NULL; it doesn't leave the stored value
              ' unchanged.
              .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
            Else
              .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
            End If
            If strRules Is Nothing Then
              .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
            Else
              .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
            End If
            .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

            ' The returned row count is discarded, so callers can't tell from this method whether
            ' a row was found.
            .ExecuteNonQuery()
          End With
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Update: Error updating record in table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Updates only the columns the caller passes as SqlParameters, on its own connection. Each
  ''' parameter's name minus the leading @ is used as the column name, so names must match
  ''' RR_AppRole columns exactly.
  ''' </summary>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

    Dim lstFields As New List(Of String)
    Dim strSQL As String

    Try

      ' Builds one "[Column] = @Column" fragment per parameter. For example, @Code and @Inactive
      ' produce "UPDATE [RR_AppRole] SET [Code] = @Code, [Inactive] = @Inactive WHERE [ID] = @ID".
      For Each sp As SqlParameter In aspParams
        ' Checks names before any connection is opened, so a malformed name fails early with no
        ' database round trip. The ApplicationException thrown here is itself caught below and
        ' wrapped again with the Update prefix.
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' TrimStart strips every leading @ character, and the name is only bracketed, not
        ' otherwise changed. A parameter whose name doesn't match a column makes SQL Server reject
        ' the whole statement.
        lstFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
      Next

      ' With an empty aspParams, the list is empty and the text becomes "UPDATE [RR_AppRole] SET
      ' WHERE [ID] = @ID", which SQL Server rejects as a syntax error, reported through the
      ' wrapped ApplicationException.
      strSQL = "UPDATE [RR_AppRole] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

      Using cn As New SqlConnection(Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSQL, cn)
          cm.CommandTimeout = 15
          ' @ID is added by this method, so the caller's parameters must not also use that name.
          cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' The caller's SqlParameter objects are attached directly to this command. SqlClient
          ' refuses a parameter that already belongs to another command's collection, so each call
          ' needs new parameter objects. A null value on one of them must be DBNull.Value to store
          ' NULL.
          cm.Parameters.AddRange(aspParams)
          cm.ExecuteNonQuery()
        End Using

        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Update: Error updating record in table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Full-row update on the caller's open connection with no transaction. The connection is left
  ''' open, and the same "no matching ID is silent" rule applies.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal intID As Integer, _
                           ByVal intAppID As Integer, _
                           ByVal strCode As String, _
                           ByVal strName As String, _
                           ByVal blnInactive As Boolean, _
                           ByVal intOptions As Integer, _
                           ByVal strPrivileges As String, _
                           ByVal strRules As String, _
                           ByVal intDefaultTo As Integer)

    Dim strSQL As String

    Try

      strSQL = "UPDATE [RR_AppRole] " & _
                  "SET [AppID] = @AppID, " & _
                      "[Code] = @Code, " & _
                      "[Name] = @Name, " & _
                      "[Inactive] = @Inactive, " & _
                      "[Options] = @Options, " & _
                      "[Privileges] = @Privileges, " & _
                      "[Rules] = @Rules, " & _
                      "[DefaultTo] = @DefaultTo " & _
                "WHERE [ID] = @ID"

      ' Not enlisted in a transaction; while one is pending on scConnection SqlClient refuses this
      ' command, so use the transaction overload instead.
      Using cm As New SqlCommand(strSQL, scConnection)
        With cm
          .CommandTimeout = 15
          .Parameters.Add("@ID", SqlDbType.Int).Value = intID
          .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
          .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
          .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
          If strPrivileges Is Nothing Then
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
          End If
          If strRules Is Nothing Then
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
          End If
          .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

          .ExecuteNonQuery()
        End With
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Update: Error updating record in table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Partial-column update on the caller's open connection. The SET list is built from the
  ''' parameter names exactly as in the connection-owning version, with the same rules for names,
  ''' empty input and reuse of parameter objects.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal intID As Integer, _
                           ByVal ParamArray aspParams() As SqlParameter)

    Dim lstFields As New List(Of String)
    Dim strSQL As String

    Try

      ' Each name must start with @. Everything after the leading @ characters becomes the
      ' bracketed column name.
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        lstFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
      Next

      ' The column order in the SET list follows the order of aspParams; SQL Server applies all
      ' assignments against the row as it was before the update.
      strSQL = "UPDATE [RR_AppRole] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

      ' Runs on scConnection without a transaction, so it commits on its own and fails if the
      ' caller has a local transaction pending.
      Using cm As New SqlCommand(strSQL, scConnection)
        cm.CommandTimeout = 15
        cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cm.Parameters.AddRange(aspParams)
        cm.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Update: Error updating record in table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Full-row update enlisted in the caller's transaction. The change is visible to other sessions
  ''' only after the caller commits, and a rollback restores the previous values.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intID As Integer, _
                           ByVal intAppID As Integer, _
                           ByVal strCode As String, _
                           ByVal strName As String, _
                           ByVal blnInactive As Boolean, _
                           ByVal intOptions As Integer, _
                           ByVal strPrivileges As String, _
                           ByVal strRules As String, _
                           ByVal intDefaultTo As Integer)

    Dim strSQL As String

    Try

      strSQL = "UPDATE [RR_AppRole] " & _
                  "SET [AppID] = @AppID, " & _
                      "[Code] = @Code, " & _
                      "[Name] = @Name, " & _
                      "[Inactive] = @Inactive, " & _
                      "[Options] = @Options, " & _
                      "[Privileges] = @Privileges, " & _
                      "[Rules] = @Rules, " & _
                      "[DefaultTo] = @DefaultTo " & _
                "WHERE [ID] = @ID"

      ' stTransaction must have been started on scConnection; a mismatched pair is rejected by
      ' SqlClient before the statement runs.
      Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
        With cm
          .CommandTimeout = 15
          .Parameters.Add("@ID", SqlDbType.Int).Value = intID
          .Parameters.Add("@AppID", SqlDbType.Int).Value = intAppID
          .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
          .Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
          .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
          .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
          If strPrivileges Is Nothing Then
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Privileges", SqlDbType.NVarChar).Value = strPrivileges
          End If
          If strRules Is Nothing Then
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Parameters.Add("@Rules", SqlDbType.NVarChar).Value = strRules
          End If
          .Parameters.Add("@DefaultTo", SqlDbType.Int).Value = intDefaultTo

          ' An error here doesn't roll back stTransaction; the exception is wrapped and rethrown,
          ' and the caller decides whether to roll back.
          .ExecuteNonQuery()
        End With
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbRR_AppRole.Update: Error updating record in table ""RR_AppRole"": " & ex.Message, ex)

    End Try

  End Sub

End Class
