' Wraps access to the CustomCaption table in shared routines built on parameterized SqlCommand
' objects. The INSERTs either let the server assign ID and read it back, or write an ID the caller
' supplies. The UPDATEs are keyed on ID and use either a fixed column list or a list built by the
' caller, and the SELECTs return the first matching row as a typed clsDrCustomCaption. Each
' operation has up to three forms: one opens its own connection from Settings.RmsConnectionString,
' one runs on a connection the caller has already opened, and one also enlists the caller's
' SqlTransaction. Dynamic SET and WHERE lists are built from SqlParameter names, so each name must
' be '@' followed by a real column name. Every failure except a thread abort is rethrown as an
' ApplicationException that names the method and table and keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Friend NotInheritable Class clsDbCustomCaption

    ''' <summary>
    ''' Inserts a row, lets the server assign ID and returns that new ID. It opens and closes its
    ''' own connection, so it cannot take part in a caller's transaction; use the transaction
    ''' overload for that.
    ''' </summary>
    Friend Shared Function Insert(ByVal intHQID As Int32, _
                                  ByVal intStyle As Int32, _
                                  ByVal strCaption As String) As Int32

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [CustomCaption] (" & _
                     "[HQID], [Style], [Caption]" & _
                     ") VALUES (" & _
                     "@HQID, @Style, @Caption)"

            ' The connection stays open across both commands, because @@Identity is tied to the
            ' session and would not see this insert from a different connection.
            Using cnConnectionDB As New SqlConnection(Settings.RmsConnectionString)
                cnConnectionDB.Open()
                Using cmdCommand As New SqlCommand(strSQL, cnConnectionDB)
                    ' Each command is given a 15-second limit, shorter than the SqlCommand default
                    ' of 30 seconds.
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    ' Caption is sent as NVarChar with no size, so the parameter length is taken
                    ' from the string passed in.
                    cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    cmdCommand.ExecuteNonQuery()
                End Using
                ' SELECT @@Identity returns the last identity value generated on this connection,
                ' so it must run after the insert and before the connection is closed.
                Using cmdIdentity As New SqlCommand("SELECT @@Identity", cnConnectionDB)
                    cmdIdentity.CommandTimeout = 15
                    ' @@Identity comes back as a decimal, which CInt narrows to Int32. If no
                    ' identity value was produced, the scalar is DBNull, CInt throws, and the
                    ' caller receives that error wrapped by the handler below.
                    Insert = CInt(cmdIdentity.ExecuteScalar)
                End Using
                cnConnectionDB.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so that the next handler does not turn them
            ' into an ApplicationException.
            Throw
        Catch exc As Exception
            ' Every other failure is rewrapped with the method and table in the message and the
            ' original kept as InnerException; this includes connection, SQL and conversion
            ' errors.
            Throw New ApplicationException("clsDbCustomCaption.Insert: Error inserting record to table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row whose ID is chosen by the caller and returns nothing. The ID value goes
    ''' straight into the INSERT column list beside the other three columns.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Int32, _
                             ByVal intHQID As Int32, _
                             ByVal intStyle As Int32, _
                             ByVal strCaption As String)

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [CustomCaption] (" & _
                     "[ID], [HQID], [Style], [Caption]" & _
                     ") VALUES (" & _
                     "@ID, @HQID, @Style, @Caption)"

            Using cnConnectionDB As New SqlConnection(Settings.RmsConnectionString)
                cnConnectionDB.Open()
                Using cmdCommand As New SqlCommand(strSQL, cnConnectionDB)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    cmdCommand.ExecuteNonQuery()
                End Using
                cnConnectionDB.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Insert: Error inserting record to table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Performs the same insert and identity read as the first overload, but on the caller's
    ''' connection, which must already be open. This method neither opens nor closes it, so the
    ''' caller controls its lifetime and can run several calls on it.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                  ByVal intHQID As Int32, _
                                  ByVal intStyle As Int32, _
                                  ByVal strCaption As String) As Int32

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [CustomCaption] (" & _
                     "[HQID], [Style], [Caption]" & _
                     ") VALUES (" & _
                     "@HQID, @Style, @Caption)"

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmdCommand.ExecuteNonQuery()
            End Using
            ' Uses scConnection again so that the identity lookup happens in the same session as
            ' the insert just executed.
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                cmdIdentity.CommandTimeout = 15
                Insert = CInt(cmdIdentity.ExecuteScalar)
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Insert: Error inserting record to table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with an explicit ID on an open connection owned by the caller. No identity is
    ''' read back, since the caller already knows the ID.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal intID As Int32, _
                             ByVal intHQID As Int32, _
                             ByVal intStyle As Int32, _
                             ByVal strCaption As String)

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [CustomCaption] (" & _
                     "[ID], [HQID], [Style], [Caption]" & _
                     ") VALUES (" & _
                     "@ID, @HQID, @Style, @Caption)"

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Insert: Error inserting record to table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a row inside the caller's transaction and returns the new ID. Both commands receive
    ''' stTransaction because SqlClient refuses to run a command on a connection with a pending
    ''' local transaction unless the command carries that transaction.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                  ByVal stTransaction As SqlTransaction, _
                                  ByVal intHQID As Int32, _
                                  ByVal intStyle As Int32, _
                                  ByVal strCaption As String) As Int32

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [CustomCaption] (" & _
                     "[HQID], [Style], [Caption]" & _
                     ") VALUES (" & _
                     "@HQID, @Style, @Caption)"

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmdCommand.ExecuteNonQuery()
            End Using
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmdIdentity.CommandTimeout = 15
                ' The new ID is available here before any commit; if the caller later rolls back,
                ' the returned ID no longer names a row.
                Insert = CInt(cmdIdentity.ExecuteScalar)
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Insert: Error inserting record to table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with an explicit ID inside the caller's transaction; commit and rollback are
    ''' left entirely to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Int32, _
                             ByVal intHQID As Int32, _
                             ByVal intStyle As Int32, _
                             ByVal strCaption As String)

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [CustomCaption] (" & _
                     "[ID], [HQID], [Style], [Caption]" & _
                     ") VALUES (" & _
                     "@ID, @HQID, @Style, @Caption)"

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Insert: Error inserting record to table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites HQID, Style and Caption of the row whose ID matches, using its own connection. An
    ''' ID that matches no row changes nothing and is not reported, because the affected-row count
    ''' from ExecuteNonQuery is discarded.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Int32, _
                             ByVal intHQID As Int32, _
                             ByVal intStyle As Int32, _
                             ByVal strCaption As String)

        Dim strSQL As String

        Try
            strSQL = "UPDATE [CustomCaption] SET " & _
                     "[HQID] = @HQID, " & _
                     "[Style] = @Style, " & _
                     "[Caption] = @Caption" & _
                     " WHERE [ID] = @ID"

            Using cnConnectionDB As New SqlConnection(Settings.RmsConnectionString)
                cnConnectionDB.Open()
                Using cmdCommand As New SqlCommand(strSQL, cnConnectionDB)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                    cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                    cmdCommand.ExecuteNonQuery()
                End Using
                cnConnectionDB.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Update: Error updating record in table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    Friend Shared Sub Update(ByVal intID As Int32, _
                             ByVal ParamArray aspParams() As SqlParameter)

        Dim listParams As New List(Of String)
        Dim strSQL As String

        Try
            For Each prmCurrent As SqlParameter In aspParams
                ' A name without '@' cannot serve as both column and placeholder, so it is
                ' rejected here. Because this throw sits inside the Try, the caller receives it
                ' wrapped by the generic handler below.
                If Not prmCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmCurrent.ParameterName)
                End If

                ' TrimStart removes the leading '@' to get the column name. The right-hand side
                ' keeps the full parameter name so that it binds to the same parameter object
                ' added later.
                listParams.Add("[" & prmCurrent.ParameterName.TrimStart("@"c) & "] = " & prmCurrent.ParameterName)
            Next

            ' With an empty parameter array the SET list is empty and the statement is not valid
            ' SQL. It then fails at ExecuteNonQuery and reaches the caller wrapped.
            strSQL = "UPDATE [CustomCaption] SET " & String.Join(", ", listParams.ToArray) & _
                     " WHERE [ID] = @ID"

            Using cnConnectionDB As New SqlConnection(Settings.RmsConnectionString)
                cnConnectionDB.Open()
                Using cmdCommand As New SqlCommand(strSQL, cnConnectionDB)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' @ID is added first, followed by the caller's parameters, which carry their
                    ' own types and values.
                    cmdCommand.Parameters.AddRange(aspParams)
                    cmdCommand.ExecuteNonQuery()
                End Using
                cnConnectionDB.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Update: Error updating record in table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Updates all three columns on the caller's open connection and leaves the connection open
    ''' afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal intID As Int32, _
                             ByVal intHQID As Int32, _
                             ByVal intStyle As Int32, _
                             ByVal strCaption As String)

        Dim strSQL As String

        Try
            strSQL = "UPDATE [CustomCaption] SET " & _
                     "[HQID] = @HQID, " & _
                     "[Style] = @Style, " & _
                     "[Caption] = @Caption" & _
                     " WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Update: Error updating record in table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Updates only the named columns on the caller's open connection, building the SET list from
    ''' parameter names the same way as the overload that opens its own connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal intID As Int32, _
                             ByVal ParamArray aspParams() As SqlParameter)

        Dim listParams As New List(Of String)
        Dim strSQL As String

        Try
            For Each prmCurrent As SqlParameter In aspParams
                If Not prmCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmCurrent.ParameterName)
                End If

                listParams.Add("[" & prmCurrent.ParameterName.TrimStart("@"c) & "] = " & prmCurrent.ParameterName)
            Next

            strSQL = "UPDATE [CustomCaption] SET " & String.Join(", ", listParams.ToArray) & _
                     " WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Update: Error updating record in table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Updates all three columns inside stTransaction, so the change becomes permanent only when
    ''' the caller commits.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Int32, _
                             ByVal intHQID As Int32, _
                             ByVal intStyle As Int32, _
                             ByVal strCaption As String)

        Dim strSQL As String

        Try
            strSQL = "UPDATE [CustomCaption] SET " & _
                     "[HQID] = @HQID, " & _
                     "[Style] = @Style, " & _
                     "[Caption] = @Caption" & _
                     " WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
                cmdCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Update: Error updating record in table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Updates only the named columns inside the caller's transaction. Parameter names are checked
    ''' before any command is created, so a bad name throws without sending anything through the
    ''' transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Int32, _
                             ByVal ParamArray aspParams() As SqlParameter)

        Dim listParams As New List(Of String)
        Dim strSQL As String

        Try
            For Each prmCurrent As SqlParameter In aspParams
                If Not prmCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmCurrent.ParameterName)
                End If

                listParams.Add("[" & prmCurrent.ParameterName.TrimStart("@"c) & "] = " & prmCurrent.ParameterName)
            Next

            strSQL = "UPDATE [CustomCaption] SET " & String.Join(", ", listParams.ToArray) & _
                     " WHERE [ID] = @ID"

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.Update: Error updating record in table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. With no WHERE
    ''' or ORDER BY, the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrCustomCaption

        ' Starts as Nothing so that an empty result returns Nothing rather than failing.
        GetDataRow = Nothing

        Dim strSQL As String

        Try
            strSQL = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
                     " FROM [CustomCaption]"

            Using cnConnectionDB As New SqlConnection(Settings.RmsConnectionString)
                cnConnectionDB.Open()
                Using cmdCommand As New SqlCommand(strSQL, cnConnectionDB)
                    cmdCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmdCommand)
                        ' The adapter fills the typed clsDtCustomCaption, and the DirectCast below
                        ' relies on its rows being clsDrCustomCaption; a plain DataTable would
                        ' hold plain DataRow objects.
                        Using dtTable As New clsDtCustomCaption
                            daAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                ' Only row 0 is returned; any further rows are still read by Fill
                                ' but are dropped.
                                GetDataRow = DirectCast(dtTable.Rows(0), clsDrCustomCaption)
                            End If
                        End Using
                    End Using
                End Using
                cnConnectionDB.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomCaption

        GetDataRow = Nothing

        Dim listParams As List(Of String)
        Dim strSQL As String

        Try
            listParams = New List(Of String)
            strSQL = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
                     " FROM [CustomCaption]"

            For Each prmCurrent As SqlParameter In aspParams
                If Not prmCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmCurrent.ParameterName)
                End If

                ' Trim strips '@' from both ends of the name, unlike the TrimStart used by Update,
                ' so the bracketed text is the bare column name.
                listParams.Add("[" & prmCurrent.ParameterName.Trim("@"c) & "] = " & prmCurrent.ParameterName)
            Next

            If listParams.Count > 0 Then
                ' Join here is the Visual Basic string function, and because the conditions are
                ' combined with AND, a row must meet all of them.
                strSQL &= " WHERE " & Join(listParams.ToArray, " AND ")
            End If

            Using cnConnectionDB As New SqlConnection(Settings.RmsConnectionString)
                cnConnectionDB.Open()
                Using cmdCommand As New SqlCommand(strSQL, cnConnectionDB)
                    cmdCommand.CommandTimeout = 15
                    ' The same parameter objects that named the columns now supply the values, so
                    ' the placeholders in the WHERE text match the names in the collection.
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdCommand)
                        Using dtTable As New clsDtCustomCaption
                            daAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                GetDataRow = DirectCast(dtTable.Rows(0), clsDrCustomCaption)
                            End If
                        End Using
                    End Using
                End Using
                cnConnectionDB.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Works like the parameterized GetDataRow, except that string values are matched with LIKE, so
    ''' the caller supplies any wildcards. For example, Caption 'Tot%' matches 'Total' but not
    ''' 'Subtotal'.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomCaption

        GetDataRowLike = Nothing

        Dim listParams As List(Of String)
        Dim strSQL As String

        Try
            listParams = New List(Of String)
            strSQL = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
                     " FROM [CustomCaption]"

            For Each prmCurrent As SqlParameter In aspParams
                If Not prmCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmCurrent.ParameterName)
                End If

                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A parameter whose Value is Nothing or a number therefore uses '=',
                ' while a number passed as a string uses LIKE.
                If TypeOf (prmCurrent.Value) Is String Then
                    listParams.Add("[" & prmCurrent.ParameterName.Trim("@"c) & "] LIKE " & prmCurrent.ParameterName)
                Else
                    listParams.Add("[" & prmCurrent.ParameterName.Trim("@"c) & "] = " & prmCurrent.ParameterName)
                End If
            Next

            If listParams.Count > 0 Then
                strSQL &= " WHERE " & Join(listParams.ToArray, " AND ")
            End If

            Using cnConnectionDB As New SqlConnection(Settings.RmsConnectionString)
                cnConnectionDB.Open()
                Using cmdCommand As New SqlCommand(strSQL, cnConnectionDB)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdCommand)
                        Using dtTable As New clsDtCustomCaption
                            daAdapter.Fill(dtTable)
                            ' As in the other lookups, only the first matching row is returned,
                            ' and Nothing is returned when nothing matches.
                            If dtTable.Rows.Count > 0 Then
                                GetDataRowLike = DirectCast(dtTable.Rows(0), clsDrCustomCaption)
                            End If
                        End Using
                    End Using
                End Using
                cnConnectionDB.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & exc.Message, exc)
        End Try

    End Function

End Class
