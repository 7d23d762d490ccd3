' Reads and writes rows of the RRTouch_VersionHistory table (ID, Version, Description, Date, with
' DBTimeStamp also read back) through shared ADO.NET helpers. Inserts and updates come in three
' forms: one opens and closes its own connection from the RmsConnectionString setting, one runs on
' a connection the caller owns, and one also enlists the caller's transaction so several calls can
' share one unit of work. Inserts either let the server assign the ID and return it through
' @@Identity, or take an explicit ID. Updates either set all three data columns or build a SET
' list from named SqlParameters, and reads return the first row of a typed table. Every failure
' other than a thread abort is rethrown as an ApplicationException naming the method, with the
' original exception kept as the inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory


    Friend Shared Function Insert(ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date) As Integer
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO [RRTouch_VersionHistory] ([Version], [Description], [Date]) VALUES (@Version, @Description, @Date)"

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Each command waits at most 15 seconds before the provider raises a timeout,
                    ' which then arrives wrapped by the general catch below.
                    scCommand.CommandTimeout = 15
                    ' Parameters are typed NVarChar and DateTime without a size, so the provider
                    ' takes the length from each string value; a Nothing string is sent as a
                    ' parameter with no value rather than as DBNull, and the server then reports
                    ' it as not supplied.
                    scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                    scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                    scCommand.ExecuteNonQuery()
                End Using
                ' Runs right after the insert on the same open connection, which is what lets
                ' @@Identity return the ID just generated for that row.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' @@Identity comes back as a decimal; CInt converts it, and a NULL result or a
                    ' value outside the Int32 range throws, which the general catch wraps.
                    Insert = CInt(scCommand.ExecuteScalar())
                End Using
                ' The Using block would also close the connection on the way out, including when
                ' an exception leaves the block early.
                scConnection.Close()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they are never turned into
            ' ApplicationException; every other error is wrapped with the method name prefixed and
            ' the original kept as the inner exception.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Insert: Error inserting record to table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on its own connection. Nothing is read back because
    ''' the caller already holds the key; a duplicate ID or any other server refusal surfaces as the
    ''' wrapped ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Int32, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date)
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO [RRTouch_VersionHistory] ([ID], [Version], [Description], [Date]) VALUES (@ID, @Version, @Description, @Date)"

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                    scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Insert: Error inserting record to table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Server-assigned-ID insert on a connection the caller owns: it must already be open and is
    ''' left open. The returned ID belongs to this insert as long as nothing else runs on that
    ''' connection between the two commands.
    ''' </summary>
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal strVersion As String, _
            ByVal strDescription As String, _
            ByVal dtDate As Date) _
            As Integer
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO [RRTouch_VersionHistory] ([Version], [Description], [Date]) VALUES (@Version, @Description, @Date)"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                Insert = CInt(scCommand.ExecuteScalar())
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Insert: Error inserting record to table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Explicit-ID insert on the caller's open connection, which is neither opened nor closed here,
    ''' so it can sit beside other calls sharing that connection.
    ''' </summary>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32, _
            ByVal strVersion As String, _
            ByVal strDescription As String, _
            ByVal dtDate As Date)
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO [RRTouch_VersionHistory] ([ID], [Version], [Description], [Date]) VALUES (@ID, @Version, @Description, @Date)"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Insert: Error inserting record to table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Server-assigned-ID insert inside the caller's transaction. Both commands carry
    ''' stTransaction, and the row stays uncommitted until the caller commits; a rollback removes it
    ''' even though its ID has already been returned.
    ''' </summary>
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal strVersion As String, _
            ByVal strDescription As String, _
            ByVal dtDate As Date) _
            As Integer
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO [RRTouch_VersionHistory] ([Version], [Description], [Date]) VALUES (@Version, @Description, @Date)"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

            ' The identity read is enlisted in the same transaction, since ADO.NET rejects a
            ' command on a connection with a pending local transaction when the command's
            ' transaction is not set.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Insert = CInt(scCommand.ExecuteScalar())
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Insert: Error inserting record to table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Explicit-ID insert enlisted in the caller's transaction; commit, rollback and closing the
    ''' connection all stay with the caller.
    ''' </summary>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Int32, _
            ByVal strVersion As String, _
            ByVal strDescription As String, _
            ByVal dtDate As Date)
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO [RRTouch_VersionHistory] ([ID], [Version], [Description], [Date]) VALUES (@ID, @Version, @Description, @Date)"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Insert: Error inserting record to table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Overwrites Version, Description and Date of the row with the given ID, on its own
    ''' connection. The affected-row count from ExecuteNonQuery is ignored, so an ID with no row
    ''' changes nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Int32, ByVal strVersion As String, ByVal strDescription As String, ByVal dtDate As Date)
        Dim strSQL As String
        Try
            strSQL = "UPDATE [RRTouch_VersionHistory] SET [Version] = @Version, [Description] = @Description, [Date] = @Date WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                    scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Update: Error updating record in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates only the columns named by the given parameters: each parameter name without its
    ''' leading '@' is taken as a column name, and ID is always added as the key of the WHERE
    ''' clause.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
        Dim lstFields As New List(Of String)
        Dim strSQL As String

        Try
            For Each spParam As SqlParameter In aspParams
                ' This check throws inside the Try, so the caller receives it wrapped once more by
                ' the general catch, with the Update prefix in front of this message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: parameters @Version and @Date give the clause [Version] = @Version,
                ' [Date] = @Date, and the same SqlParameter objects are later bound to those
                ' placeholders by name.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With an empty parameter array the SET list is empty and the server rejects the
            ' statement, which returns as an ApplicationException. A caller parameter named @ID
            ' would collide with the key parameter added below.
            strSQL = "UPDATE [RRTouch_VersionHistory] SET " & String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter instances; a SqlParameter
                    ' can belong to only one parameter collection, so passing the same instances
                    ' to a later call makes AddRange throw.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Update: Error updating record in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Full-field update on the caller's open connection, which is neither opened nor closed here;
    ''' an unmatched ID is silently ignored as in the self-connecting version.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32, _
            ByVal strVersion As String, _
            ByVal strDescription As String, _
            ByVal dtDate As Date)
        Dim strSQL As String
        Try
            strSQL = "UPDATE [RRTouch_VersionHistory] SET [Version] = @Version, [Description] = @Description, [Date] = @Date WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Update: Error updating record in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Named-parameter update on the caller's open connection, building the same SET list from
    ''' parameter names as the self-connecting version.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32, _
            ByVal ParamArray aspParams() As SqlParameter)
        Dim lstFields As New List(Of String)
        Dim strSQL As String

        Try
            For Each spParam As SqlParameter In aspParams
                ' Validation runs before any command exists, so a badly named parameter stops the
                ' call before anything reaches the server.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            strSQL = "UPDATE [RRTouch_VersionHistory] SET " & String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Update: Error updating record in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Full-field update enlisted in the caller's transaction, so the change only becomes permanent
    ''' when the caller commits.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Int32, _
            ByVal strVersion As String, _
            ByVal strDescription As String, _
            ByVal dtDate As Date)
        Dim strSQL As String
        Try
            strSQL = "UPDATE [RRTouch_VersionHistory] SET [Version] = @Version, [Description] = @Description, [Date] = @Date WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Version", Data.SqlDbType.NVarChar).Value = strVersion
                scCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Date", Data.SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Update: Error updating record in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Named-parameter update enlisted in the caller's transaction, combining the SET list built
    ''' from parameter names with the caller's commit or rollback.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Int32, _
            ByVal ParamArray aspParams() As SqlParameter)
        Dim lstFields As New List(Of String)
        Dim strSQL As String

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            strSQL = "UPDATE [RRTouch_VersionHistory] SET " & String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.Update: Error updating record in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Reads the whole table with no WHERE or ORDER BY and returns the first row the server
    ''' delivers, cast to the typed row class, or Nothing when the table is empty; which row comes
    ''' first is not fixed by this query.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrRRTouch_VersionHistory
        Dim drData As clsDrRRTouch_VersionHistory = Nothing
        Dim strSQL As String
        Try
            strSQL = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDtRRTouch_VersionHistory()
                            ' Fill maps the selected columns, DBTimeStamp included, into the typed
                            ' table by name.
                            sdaAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                ' Only row zero is kept; any further rows are read but dropped.
                                drData = CType(dtData.Rows(0), clsDbRRTouch_VersionHistory.clsDrRRTouch_VersionHistory)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try

        ' Nothing means the table was empty; errors never yield Nothing because they are always
        ' thrown.
        Return drData
    End Function


    ''' <summary>
    ''' Returns the first row whose columns equal every given parameter value, or Nothing when none
    ''' match; each parameter name without '@' is used as a column and the conditions are joined
    ''' with AND.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_VersionHistory
        Dim drData As clsDrRRTouch_VersionHistory = Nothing
        Dim lstFields As List(Of String)
        Dim strSQL As String

        Try
            lstFields = New List(Of String)
            strSQL = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips '@' from both ends here, unlike the TrimStart used by Update.
                ' Example: @Version and @Date give [Version] = @Version and [Date] = @Date.
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters no WHERE clause is added, so the call behaves like the
            ' parameterless GetDataRow and returns the table's first row.
            If lstFields.Count > 0 Then
                ' A parameter whose value is DBNull matches no row under SQL Server's default
                ' ANSI_NULLS setting, since a comparison with NULL is not true.
                strSQL &= " WHERE " & Join(lstFields.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDtRRTouch_VersionHistory()
                            sdaAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                drData = CType(dtData.Rows(0), clsDbRRTouch_VersionHistory.clsDrRRTouch_VersionHistory)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exSQL As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try

        ' Nothing here means no row matched every condition.
        Return drData
    End Function

End Class
