' Writes rows of the CustomButtons table in SQL Server through parameterized INSERT and UPDATE
' statements. Each operation has one overload that opens its own connection from
' Settings.RmsConnectionString, one that runs on a connection the caller supplies, and one that
' also enlists a transaction the caller supplies. Insert overloads without an ID let the database
' assign the key and read it back with SELECT @@Identity on the same connection. Insert overloads
' that take intID write that key themselves and return nothing. Two Update overloads build the SET
' list from arbitrary SqlParameter objects so that only chosen columns change. Any failure other
' than a thread abort is rethrown as an ApplicationException that names the method and table and
' keeps the original as the inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomButtons

#Region " Insert Methods "

    ''' <summary>
    ''' Inserts one button row on a private connection and returns the ID the database generated for
    ''' it. The connection lives only for this call, so the insert and the identity query must both
    ''' run inside the same Using block.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean) _
     As Integer

        Dim strSql As String
        Dim intNewID As Integer

        Try
            ' ID is left out of the column list so the database supplies it; the generated value
            ' is fetched afterwards.
            strSql = "INSERT INTO [CustomButtons] " & _
             "([Number], [Caption], [Command], [Description], [Picture], [Style], [HQID], [MaskColor], [UseMask]) " & _
             "VALUES (@Number, @Caption, @Command, @Description, @Picture, @Style, @HQID, @MaskColor, @UseMask)"

            ' A new connection is built from the configured connection string on every call. It is
            ' disposed at the end of the Using block, even when a step inside throws.
            Using cnSQL As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnSQL.Open()
                Using cmdSQL1 As New SqlClient.SqlCommand(strSql, cnSQL)
                    With cmdSQL1
                        ' Each command gets 15 seconds instead of the SqlClient default of 30; a
                        ' timeout surfaces as a SqlException, which the general handler below
                        ' wraps.
                        .CommandTimeout = 15
                        .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                        ' Strings are bound as given, with their size inferred from the value. A
                        ' Nothing string leaves the parameter without a value, and SQL Server
                        ' rejects it as not supplied; only the picture gets a DBNull substitution.
                        .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                        .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                        .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                        ' A parameter whose Value is Nothing is not sent to the server at all. The
                        ' missing picture is therefore mapped to DBNull.Value so that the column
                        ' is stored as NULL rather than the statement failing.
                        If abytPicture Is Nothing Then
                            .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                        End If
                        .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                        ' The Boolean is sent as a SQL bit, so True is stored as 1 and False as 0.
                        .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                        .ExecuteNonQuery()

                    End With
                End Using
                ' @@Identity is scoped to the database session, so it must be queried on this same
                ' open connection right after the insert. On a fresh connection it would not
                ' reflect this row.
                Using cmdSQL As New SqlClient.SqlCommand("SELECT @@Identity", cnSQL)
                    cmdSQL.CommandTimeout = 15
                    ' ExecuteScalar returns an Object holding a numeric value, and the assignment
                    ' converts it to Integer implicitly. If the session has no identity value the
                    ' result is DBNull, the conversion throws, and the handler below wraps that
                    ' error.
                    intNewID = cmdSQL.ExecuteScalar
                End Using
                ' Returns the connection to the pool straight away; if an earlier step throws,
                ' this line is skipped and disposal by the Using block closes it instead.
                cnSQL.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so that the general handler below does not turn
            ' them into an ApplicationException.
            Throw

        Catch ex As Exception
            ' The table name and the original message go into the new message, and the original
            ' exception is kept as InnerException for callers that need the SQL error details.
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Insert: Error inserting record to table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

        ' This line is reached only when both commands succeeded, so the value is the key read
        ' back from the server.
        Return intNewID

    End Function

    ''' <summary>
    ''' Inserts a row with a key chosen by the caller, on a private connection. No identity query
    ''' follows because the caller already holds the ID.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal intID As Integer, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean)

        Dim strSql As String

        Try
            ' The ID column is written explicitly here, so whether the insert succeeds depends on
            ' the table accepting that value; any rejection surfaces as the wrapped
            ' ApplicationException.
            strSql = "INSERT INTO [CustomButtons] " & _
             "([ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [HQID], [MaskColor], [UseMask]) " & _
             "VALUES (@ID, @Number, @Caption, @Command, @Description, @Picture, @Style, @HQID, @MaskColor, @UseMask)"

            Using cnSQL As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnSQL.Open()
                Using cmdSQL As New SqlClient.SqlCommand(strSql, cnSQL)
                    With cmdSQL
                        .CommandTimeout = 15
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                        .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                        .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                        .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                        If abytPicture Is Nothing Then
                            .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                        End If
                        .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                        .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                        .ExecuteNonQuery()

                    End With
                End Using
                cnSQL.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Insert: Error inserting record to table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same insert and identity read as the first overload, but on a connection the caller owns. It
    ''' must already be open, it is left open afterwards, and it must not have a pending
    ''' transaction, because SqlClient rejects commands that lack the active transaction.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean) _
     As Integer

        Dim strSql As String
        Dim intNewID As Integer

        Try

            strSql = "INSERT INTO [CustomButtons] " & _
             "([Number], [Caption], [Command], [Description], [Picture], [Style], [HQID], [MaskColor], [UseMask]) " & _
             "VALUES (@Number, @Caption, @Command, @Description, @Picture, @Style, @HQID, @MaskColor, @UseMask)"

            ' Only the command is disposed here; the caller's connection stays untouched so that
            ' it can be reused for further work.
            Using cmdSQL1 As New SqlClient.SqlCommand(strSql, scConnection)
                With cmdSQL1
                    .CommandTimeout = 15
                    .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    If abytPicture Is Nothing Then
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                    End If
                    .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                    .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                    .ExecuteNonQuery()

                End With
            End Using
            ' Runs immediately after the insert on the caller's session, so @@Identity reflects
            ' this insert and not a row added earlier by the caller on the same connection.
            Using cmdSQL As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                cmdSQL.CommandTimeout = 15
                intNewID = cmdSQL.ExecuteScalar
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Insert: Error inserting record to table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

        Return intNewID

    End Function

    ''' <summary>
    ''' Explicit-key insert on an open connection owned by the caller; nothing is read back and the
    ''' connection is not closed.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean)

        Dim strSql As String

        Try

            strSql = "INSERT INTO [CustomButtons] " & _
             "([ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [HQID], [MaskColor], [UseMask]) " & _
             "VALUES (@ID, @Number, @Caption, @Command, @Description, @Picture, @Style, @HQID, @MaskColor, @UseMask)"

            Using cmdSQL As New SqlClient.SqlCommand(strSql, scConnection)
                With cmdSQL
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    If abytPicture Is Nothing Then
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                    End If
                    .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                    .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                    .ExecuteNonQuery()

                End With
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Insert: Error inserting record to table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Insert that takes part in the caller's transaction and returns the generated ID. The row and
    ''' its ID become permanent only when the caller commits; a rollback removes the row even though
    ''' the ID was already returned.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean) _
     As Integer

        Dim strSql As String
        Dim intNewID As Integer

        Try

            strSql = "INSERT INTO [CustomButtons] " & _
             "([Number], [Caption], [Command], [Description], [Picture], [Style], [HQID], [MaskColor], [UseMask]) " & _
             "VALUES (@Number, @Caption, @Command, @Description, @Picture, @Style, @HQID, @MaskColor, @UseMask)"

            ' Passing stTransaction is required, because SqlClient refuses to run a command on a
            ' connection with a pending local transaction unless the command carries that
            ' transaction.
            Using cmdSQL1 As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                With cmdSQL1
                    .CommandTimeout = 15
                    .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    If abytPicture Is Nothing Then
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                    End If
                    .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                    .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                    .ExecuteNonQuery()

                End With
            End Using
            ' The identity query must carry the same transaction for the same reason, and it runs
            ' in the same session, so it sees the row inserted just before.
            Using cmdSQL As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmdSQL.CommandTimeout = 15
                intNewID = cmdSQL.ExecuteScalar
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Insert: Error inserting record to table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

        Return intNewID

    End Function

    ''' <summary>
    ''' Explicit-key insert inside the caller's transaction; the caller decides whether to commit or
    ''' roll back.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean)

        Dim strSql As String

        Try

            strSql = "INSERT INTO [CustomButtons] " & _
             "([ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [HQID], [MaskColor], [UseMask]) " & _
             "VALUES (@ID, @Number, @Caption, @Command, @Description, @Picture, @Style, @HQID, @MaskColor, @UseMask)"

            Using cmdSQL As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                With cmdSQL
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    If abytPicture Is Nothing Then
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                    End If
                    .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                    .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                    .ExecuteNonQuery()

                End With
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Insert: Error inserting record to table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub

#End Region

#Region " Update Methods "

    ''' <summary>
    ''' Overwrites every data column of the row whose ID matches, on a private connection. All
    ''' values must be supplied, because a column cannot be left unchanged; a Nothing picture sets
    ''' Picture to NULL.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal intID As Integer, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean)

        Dim strSql As String

        Try
            ' ID appears only in the WHERE clause, so this statement can never change a row's key.
            strSql = "UPDATE [CustomButtons] SET " & _
              "[Number] = @Number, " & _
              "[Caption] = @Caption, " & _
              "[Command] = @Command, " & _
              "[Description] = @Description, " & _
              "[Picture] = @Picture, " & _
              "[Style] = @Style, " & _
              "[HQID] = @HQID, " & _
              "[MaskColor] = @MaskColor, " & _
              "[UseMask] = @UseMask " & _
              "WHERE [ID] = @ID"

            Using cnSQL As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnSQL.Open()
                Using cmdSQL As New SqlClient.SqlCommand(strSql, cnSQL)
                    With cmdSQL
                        .CommandTimeout = 15
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                        .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                        .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                        .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                        If abytPicture Is Nothing Then
                            .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                        End If
                        .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                        .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                        ' The affected-row count is discarded, so an ID with no matching row
                        ' updates nothing and raises no error.
                        .ExecuteNonQuery()

                    End With
                End Using
                cnSQL.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Update: Error updating record in table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by the given parameters, on a private connection. Each
    ''' parameter name without its '@' is used as the column name and pasted into the SQL text, so
    ''' the names must be real column names of the table.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim aastrUpdate As New List(Of String)
        Dim strSql As String

        Try

            ' Generate the update list from the parameters provided.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This check runs inside the Try, so its exception is caught below and rewrapped,
                ' and the caller sees the update error message with this text appended.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 String.Concat("Parameter name missing leading '@'. Parameter: ", spParam.ParameterName))
                ' The name becomes both the bracketed column and the placeholder. For example,
                ' @Caption and @Style give the list "[Caption] = @Caption" and "[Style] = @Style",
                ' and the statement becomes UPDATE [CustomButtons] SET [Caption] = @Caption,
                ' [Style] = @Style WHERE [ID] = @ID. TrimStart removes every leading '@', so
                ' "@@Style" would also name the column Style.
                aastrUpdate.Add(String.Concat("[", spParam.ParameterName.TrimStart("@"c), "] = ", spParam.ParameterName))
            Next

            ' Add the common update tag.
            strSql = "UPDATE [CustomButtons] SET " & String.Join(", ", aastrUpdate.ToArray) & " WHERE [ID] = @ID"

            ' Open connection.
            Using cnSQL As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' With no parameters the SET list is empty; the statement then fails on the
                ' server, and the caller sees the wrapped ApplicationException.
                cnSQL.Open()
                Using cmdSQL As New SqlClient.SqlCommand(strSql, cnSQL)
                    With cmdSQL
                        .CommandTimeout = 15
                        ' @ID is added by this method, so callers must not pass their own @ID; if
                        ' they did, the collection would hold that name twice.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        ' The caller's parameter objects are added to this command's collection. A
                        ' SqlParameter can belong to only one collection, so callers should build
                        ' new parameter objects for each call.
                        .Parameters.AddRange(aspParams)
                        .ExecuteNonQuery()
                    End With
                End Using
                cnSQL.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Update: Error updating record in table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub


    ''' <summary>
    ''' Full-row update on an open connection owned by the caller, with the same column list as the
    ''' private-connection version; the connection must not have a pending transaction.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean)

        Dim strSql As String

        Try

            strSql = "UPDATE [CustomButtons] SET " & _
             "[Number] = @Number, " & _
             "[Caption] = @Caption, " & _
             "[Command] = @Command, " & _
             "[Description] = @Description, " & _
             "[Picture] = @Picture, " & _
             "[Style] = @Style, " & _
             "[HQID] = @HQID, " & _
             "[MaskColor] = @MaskColor, " & _
             "[UseMask] = @UseMask " & _
             "WHERE [ID] = @ID"

            ' The command is disposed here, but the connection is not, so the caller stays
            ' responsible for closing it.
            Using cmdSQL As New SqlClient.SqlCommand(strSql, scConnection)
                With cmdSQL
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    If abytPicture Is Nothing Then
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                    End If
                    .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                    .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                    .ExecuteNonQuery()

                End With
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Update: Error updating record in table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Partial update on an open connection owned by the caller. It builds the SET list exactly
    ''' like the private-connection version, including the '@' check and the same treatment of empty
    ''' or duplicate parameters.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim aastrUpdate As New List(Of String)
        Dim strSql As String

        Try

            ' Generate the update list from the parameters provided.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A name such as "Caption" without '@' stops the call before any SQL is sent, and
                ' the message is then rewrapped by the handler below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 String.Concat("Parameter name missing leading '@'. Parameter: ", spParam.ParameterName))
                aastrUpdate.Add(String.Concat("[", spParam.ParameterName.TrimStart("@"c), "] = ", spParam.ParameterName))
            Next

            ' Add the common update tag.
            strSql = "UPDATE [CustomButtons] SET " & String.Join(", ", aastrUpdate.ToArray) & " WHERE [ID] = @ID"

            ' No connection to open.

            Using cmdSQL As New SqlClient.SqlCommand(strSql, scConnection)
                With cmdSQL
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The parameter objects join this command's collection, so the rule of one
                    ' collection per parameter applies here as well.
                    .Parameters.AddRange(aspParams)
                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Update: Error updating record in table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Full-row update enlisted in the caller's transaction; the change becomes permanent only when
    ''' the caller commits, and a rollback restores the old values.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intNumber As Integer, _
     ByVal strCaption As String, _
     ByVal strCommand As String, _
     ByVal strDescription As String, _
     ByVal abytPicture As Byte(), _
     ByVal intStyle As Integer, _
     ByVal intHQID As Integer, _
     ByVal intMaskColor As Integer, _
     ByVal blnUseMask As Boolean)

        Dim strSql As String

        Try

            strSql = "UPDATE [CustomButtons] SET " & _
             "[Number] = @Number, " & _
             "[Caption] = @Caption, " & _
             "[Command] = @Command, " & _
             "[Description] = @Description, " & _
             "[Picture] = @Picture, " & _
             "[Style] = @Style, " & _
             "[HQID] = @HQID, " & _
             "[MaskColor] = @MaskColor, " & _
             "[UseMask] = @UseMask " & _
             "WHERE [ID] = @ID"

            ' Both the connection and the transaction come from the caller and are neither
            ' committed nor closed here.
            Using cmdSQL As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                With cmdSQL
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    .Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    .Parameters.Add("@Command", SqlDbType.NVarChar).Value = strCommand
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    If abytPicture Is Nothing Then
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
                    End If
                    .Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@MaskColor", SqlDbType.Int).Value = intMaskColor
                    .Parameters.Add("@UseMask", SqlDbType.Bit).Value = blnUseMask

                    ' As in the other updates, the affected-row count is ignored, so an unknown ID
                    ' completes silently inside the transaction.
                    .ExecuteNonQuery()

                End With
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbCustomButtons.Update: Error updating record in table ", _
             """CustomButtons"": ", ex.Message), ex)

        End Try

    End Sub

#End Region

End Class
