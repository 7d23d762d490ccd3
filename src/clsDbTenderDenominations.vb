' Static data-access routines for the TenderDenominations table: inserts, updates and single-row
' lookups over the ID, TenderID, Description and Value columns. The insert and update routines
' each come in three forms. One opens and closes its own connection from
' Settings.RmsConnectionString. One runs on a connection the caller supplies. One also enlists in
' a transaction the caller supplies. For the last two, the caller owns opening, committing and
' closing. Overloads that take a ParamArray of SqlParameter build their SQL from the parameter
' names, turning each "@Name" into a "[Name]" column reference. Every failure except a thread
' abort is rethrown as an ApplicationException that names the routine and keeps the original
' exception as InnerException.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderDenominations

    Friend Overloads Shared Function Insert(ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal) _
     As Integer

        Try
            ' [ID] is left out of the column list so the server assigns it; the identity read
            ' below returns that value.
            Dim strSQL As String = "INSERT INTO [TenderDenominations] ([TenderID], [Description], [Value]) VALUES (@TenderID, @Description, @Value)"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlCommand(strSQL, cnDb)
                    ' Each command waits at most 15 seconds for the server, half of SqlCommand's
                    ' default of 30. A timeout surfaces as a SqlException wrapped by the catch
                    ' below.
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    ' If strDescription is Nothing, the parameter is sent without a value and the
                    ' server rejects the command for a missing parameter.
                    cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' The value is sent as SQL money, which keeps four decimal places.
                    cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                    cmDb.ExecuteNonQuery()
                End Using

                ' A second command on the same cnDb, so it shares the session of the INSERT above.
                Using cmDb As New SqlCommand("SELECT @@Identity", cnDb)
                    cmDb.CommandTimeout = 15
                    ' ExecuteScalar returns the single selected value. If the session has produced
                    ' no identity, that value is DBNull, CInt throws, and the catch below wraps
                    ' the error.
                    Insert = CInt(cmDb.ExecuteScalar)
                End Using

                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, so they are not reported as data errors like
            ' every other exception.
            Throw
        Catch ex As Exception
            ' The original message is appended for logging, and ex is kept as InnerException so
            ' the SqlException details stay reachable.
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Insert: Error inserting record to table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Inserts with a caller-chosen ID and returns nothing, since the caller already knows the key.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal intID As Integer, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal)

        Try
            ' Here [ID] is in the column list, so the row takes the caller's value rather than one
            ' from the server.
            Dim strSQL As String = "INSERT INTO [TenderDenominations] ([ID], [TenderID], [Description], [Value]) VALUES (@ID, @TenderID, @Description, @Value)"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                    cmDb.ExecuteNonQuery()
                End Using

                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Insert: Error inserting record to table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Identity-returning insert on the caller's connection, which must already be open. This
    ''' method neither opens nor closes it, so the caller controls its lifetime.
    ''' </summary>
    Friend Shared Overloads Function Insert(ByVal scConnection As SqlConnection, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal) _
     As Integer

        Try
            Dim strSQL As String = "INSERT INTO [TenderDenominations] ([TenderID], [Description], [Value]) VALUES (@TenderID, @Description, @Value)"

            Using cmDb As New SqlCommand(strSQL, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                cmDb.ExecuteNonQuery()
            End Using

            ' Reusing scConnection keeps the identity query in the same session as the INSERT just
            ' executed.
            Using cmDb As New SqlCommand("SELECT @@Identity", scConnection)
                cmDb.CommandTimeout = 15
                Insert = CInt(cmDb.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Insert: Error inserting record to table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Explicit-ID insert on the caller's open connection. No transaction is attached, so if the
    ''' connection has a pending local transaction, SqlClient refuses to run the command; the
    ''' transaction overload is for that case.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal)

        Try
            Dim strSQL As String = "INSERT INTO [TenderDenominations] ([ID], [TenderID], [Description], [Value]) VALUES (@ID, @TenderID, @Description, @Value)"

            Using cmDb As New SqlCommand(strSQL, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                cmDb.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Insert: Error inserting record to table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Transaction variant: both the INSERT and the identity read are enlisted in stTransaction, so
    ''' they belong to the caller's unit of work. The row becomes permanent only when the caller
    ''' commits. A rollback discards it even though an ID has already been returned.
    ''' </summary>
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal) _
     As Integer

        Try
            Dim strSQL As String = "INSERT INTO [TenderDenominations] ([TenderID], [Description], [Value]) VALUES (@TenderID, @Description, @Value)"

            Using cmDb As New SqlCommand(strSQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                cmDb.ExecuteNonQuery()
            End Using

            ' The identity query must carry the same transaction; SqlClient throws for a command
            ' that lacks it on a connection with a pending transaction.
            Using cmDb As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                Insert = CInt(cmDb.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Insert: Error inserting record to table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Explicit-ID insert inside the caller's transaction; nothing is returned and nothing is
    ''' committed here.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal)

        Try
            Dim strSQL As String = "INSERT INTO [TenderDenominations] ([ID], [TenderID], [Description], [Value]) VALUES (@ID, @TenderID, @Description, @Value)"

            Using cmDb As New SqlCommand(strSQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                cmDb.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Insert: Error inserting record to table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full update on its own connection. It overwrites TenderID, Description and Value of the row
    ''' whose ID matches intID. If no row matches, zero rows are affected and no error is raised,
    ''' because the affected count is not checked.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal intID As Integer, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal)

        Try
            ' Every non-key column is rewritten, so callers must pass current values for fields
            ' they do not mean to change.
            Dim strSQL As String = "UPDATE [TenderDenominations] SET [TenderID] = @TenderID, [Description] = @Description, [Value] = @Value WHERE [ID] = @ID"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                    cmDb.ExecuteNonQuery()
                End Using

                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Update: Error updating record in table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub
    Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstFields As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                ' The name must start with '@' because the same string is both the SQL placeholder
                ' and, once trimmed, the column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Builds one assignment per parameter; "@Description" becomes "[Description] =
                ' @Description".
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Assignments are joined with commas. With an empty ParamArray the SET list is empty,
            ' the statement is not valid SQL, and the server error arrives wrapped as an
            ' ApplicationException.
            Dim strSQL As String = _
                "UPDATE [TenderDenominations] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    ' @ID is added by the method itself, so callers pass only the columns to
                    ' change.
                    cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's own SqlParameter objects are attached to this command, keeping
                    ' the types and values they were created with.
                    cmDb.Parameters.AddRange(aspParams)
                    cmDb.ExecuteNonQuery()
                End Using

                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Update: Error updating record in table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Full update on the caller's open connection, with no transaction; the connection is left
    ''' open for further work.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal)

        Try
            Dim strSQL As String = "UPDATE [TenderDenominations] SET [TenderID] = @TenderID, [Description] = @Description, [Value] = @Value WHERE [ID] = @ID"

            Using cmDb As New SqlCommand(strSQL, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                cmDb.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Update: Error updating record in table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Partial update on the caller's connection, with the same name checks and SQL building as the
    ''' self-connecting version.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstFields As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
                "UPDATE [TenderDenominations] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

            ' scConnection must already be open; this method does not open or close it.
            Using cmDb As New SqlCommand(strSQL, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.AddRange(aspParams)
                cmDb.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Update: Error updating record in table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Full update enlisted in the caller's transaction; the change becomes permanent only when the
    ''' caller commits.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intTenderID As Integer, _
     ByVal strDescription As String, _
     ByVal decValue As Decimal)

        Try
            Dim strSQL As String = "UPDATE [TenderDenominations] SET [TenderID] = @TenderID, [Description] = @Description, [Value] = @Value WHERE [ID] = @ID"

            Using cmDb As New SqlCommand(strSQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmDb.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmDb.Parameters.Add("@Value", SqlDbType.Money).Value = decValue
                cmDb.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Update: Error updating record in table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Partial update inside the caller's transaction. Parameter names are validated before the
    ''' command is created, so a bad name throws before anything is sent.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstFields As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
                "UPDATE [TenderDenominations] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

            ' Both connection and transaction come from the caller, so several updates can be
            ' committed or rolled back together.
            Using cmDb As New SqlCommand(strSQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.AddRange(aspParams)
                cmDb.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.Update: Error updating record in table ""TenderDenominations"": " & _
              ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first row of an unfiltered SELECT over the whole table, or Nothing if the table
    ''' is empty. With no ORDER BY, the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrTenderDenominations
        Dim drData As clsDrTenderDenominations = Nothing

        Try

            ' DBTimeStamp is read along with the data columns, although none of the insert or
            ' update routines write it.
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15

                    Using daDatabase As New SqlDataAdapter(cmDb)
                        Using dtData As New clsDtTenderDenominations
                            ' Fill loads every selected row into the typed table. Only row 0 is
                            ' kept, cast to the typed row class.
                            daDatabase.Fill(dtData)

                            If dtData.Rows.Count > 0 Then
                                drData = CType(dtData.Rows(0), clsDrTenderDenominations)
                            End If
                        End Using
                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataRow: Error retrieving data from table ""TenderDenominations"": " & _
             ex.Message, ex)
        End Try

        ' Nothing signals an empty result, so callers must test for it before use.
        Return drData

    End Function
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTenderDenominations

        Dim drData As clsDrTenderDenominations = Nothing

        Try

            Dim lstFields As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name to form the column reference.
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters, no WHERE clause is added, so the call behaves like the
            ' parameterless GetDataRow.
            If lstFields.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    ' The parameters are attached after the SQL is built, so each placeholder in
                    ' the WHERE clause has its matching value.
                    cmDb.Parameters.AddRange(aspParams)

                    Using daDatabase As New SqlClient.SqlDataAdapter(cmDb)
                        Using dtData As New clsDtTenderDenominations
                            daDatabase.Fill(dtData)

                            If dtData.Rows.Count > 0 Then
                                drData = CType(dtData.Rows(0), clsDrTenderDenominations)
                            End If
                        End Using
                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataRow: Error retrieving data from table ""TenderDenominations"": " & _
             ex.Message, ex)
        End Try

        Return drData

    End Function
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTenderDenominations

        Dim drData As clsDrTenderDenominations = Nothing

        Try

            Dim lstFields As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is System.String Then
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' The conditions are joined with AND, so a row must satisfy every parameter to be
            ' returned.
            If lstFields.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddRange(aspParams)

                    Using daDatabase As New SqlClient.SqlDataAdapter(cmDb)
                        Using dtData As New clsDtTenderDenominations
                            daDatabase.Fill(dtData)

                            ' Only the first match is returned, so a loose pattern that matches
                            ' several rows gives whichever one the server lists first.
                            If dtData.Rows.Count > 0 Then
                                drData = CType(dtData.Rows(0), clsDrTenderDenominations)
                            End If
                        End Using
                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataRow: Error retrieving data from table ""TenderDenominations"": " & _
             ex.Message, ex)
        End Try

        ' Nothing is returned when no row matches the patterns and values supplied.
        Return drData

    End Function

End Class
