' Provides shared data-access routines for the [Check] table: inserting rows with server-generated
' or explicit IDs, updating a row by ID either in full or column by column, and reading one row as
' a clsDrCheck. Inserts and updates come in three forms. One opens and closes its own connection
' from Settings.RmsConnectionString, one runs on a connection the caller has already opened, and
' one also joins the caller's SqlTransaction. Every value is sent as a SqlParameter. The dynamic
' variants build column names from parameter names, so those names must match [Check] columns.
' Every method rethrows thread aborts unchanged and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Option Explicit On
Option Strict On
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCheck

    Friend Shared Function Insert(ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [Check] ([LookupCode], [AccountName], [StatusCode], [StoreID]) VALUES (@LookupCode, @AccountName, @StatusCode, @StoreID)"
            ' The connection lives only for this call; the Using disposes it even when a statement
            ' throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' Seconds; each command here uses the same 15-second limit.
                    scCommand.CommandTimeout = 15
                    ' NVarChar parameters are given no size, so SqlClient sizes each from the
                    ' string passed. A Nothing string is sent as an unsupplied parameter and the
                    ' server rejects the statement.
                    scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                    scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                    scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.ExecuteNonQuery()
                End Using
                ' Runs as a second command after the insert; moving it to another connection or
                ' before ExecuteNonQuery would return an unrelated value.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' @@Identity comes back as a decimal, which CInt narrows to Integer. A DBNull
                    ' result, where no identity value was produced in the session, fails the
                    ' conversion and surfaces as the ApplicationException below.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown bare so a thread abort is not hidden inside the ApplicationException
            ' wrapper.
            Throw
        Catch ex As System.Exception
            ' Keeps the original exception as InnerException, so callers can still inspect the
            ' SqlException details.
            Throw New ApplicationException("clsDbCheck.Insert: Error inserting record to table ""Check"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on a private connection, for example when copying rows
    ''' so they keep their original keys.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer)

        Try
            ' IDENTITY_INSERT must be ON for [Check] before an explicit [ID] is accepted. It is
            ' turned back OFF in the same batch because the setting belongs to the session, and
            ' only one table per session may have it on.
            Dim strSql As String = "SET IDENTITY_INSERT [Check] ON; INSERT INTO [Check] ([ID], [LookupCode], [AccountName], [StatusCode], [StoreID]) VALUES (@ID, @LookupCode, @AccountName, @StatusCode, @StoreID); SET IDENTITY_INSERT [Check] OFF"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                    scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                    scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Insert: Error inserting record to table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the self-connecting insert, but uses the caller's connection, which must already be
    ''' open. The caller keeps ownership, so the connection is neither opened nor closed here.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [Check] ([LookupCode], [AccountName], [StatusCode], [StoreID]) VALUES (@LookupCode, @AccountName, @StatusCode, @StoreID)"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using
            ' Valid only because it runs on the same connection right after the insert. Other work
            ' the caller runs on that connection between the two statements could change
            ' @@Identity.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                Insert = CInt(scCommand.ExecuteScalar)
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Insert: Error inserting record to table ""Check"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts with an explicit ID on the caller's open connection. Unlike the self-connecting
    ''' overload, this batch does not switch IDENTITY_INSERT. The caller must already have turned it
    ''' on for [Check] in this session, or the server refuses the explicit [ID].
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [Check] ([ID], [LookupCode], [AccountName], [StatusCode], [StoreID]) VALUES (@ID, @LookupCode, @AccountName, @StatusCode, @StoreID)"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Insert: Error inserting record to table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Transactional form of the server-assigned-ID insert. The row and its returned ID become
    ''' permanent only when the caller commits stTransaction.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [Check] ([LookupCode], [AccountName], [StatusCode], [StoreID]) VALUES (@LookupCode, @AccountName, @StatusCode, @StoreID)"
            ' When the connection has a pending local transaction, SqlClient requires each command
            ' to carry that transaction, or ExecuteNonQuery throws InvalidOperationException.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using
            ' The identity query joins the same transaction, so it sees the row the uncommitted
            ' insert just created.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Insert = CInt(scCommand.ExecuteScalar)
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Insert: Error inserting record to table ""Check"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Transactional form of the explicit-ID insert. As with the other caller-connection variant,
    ''' IDENTITY_INSERT for [Check] must already be on in this session.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [Check] ([ID], [LookupCode], [AccountName], [StatusCode], [StoreID]) VALUES (@ID, @LookupCode, @AccountName, @StatusCode, @StoreID)"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Insert: Error inserting record to table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites all four data columns of the row whose [ID] equals intID, on a private
    ''' connection. No error is raised when no row matches; the statement simply affects zero rows.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer)

        Try
            ' [DBTimeStamp] is not in the SET list, so any value it holds is left for the server
            ' to maintain.
            Dim strSql As String = "UPDATE [Check] SET [LookupCode] = @LookupCode, [AccountName] = @AccountName, [StatusCode] = @StatusCode, [StoreID] = @StoreID WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                    scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                    scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Update: Error updating record in table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by the supplied parameters, on a private connection. Each
    ''' parameter name, minus its leading @, is taken as the column name, so it must match a [Check]
    ''' column exactly.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim astrFields As New List(Of String)
            For Each spParameter As SqlParameter In aspParams
                ' A name without @ could not serve as both a SQL parameter reference and a column
                ' name, so the whole update is refused before any SQL runs.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' Example: a parameter named "@StatusCode" yields "[StatusCode] = @StatusCode".
                ' The parameter's own Value and type are supplied later through AddRange.
                astrFields.Add("[" & spParameter.ParameterName.TrimStart("@"c) & "] = " & spParameter.ParameterName)
            Next
            ' Two parameters "@StatusCode" and "@StoreID" give "UPDATE [Check] SET [StatusCode] =
            ' @StatusCode, [StoreID] = @StoreID WHERE [ID] = @ID".
            Dim strSql As String = "UPDATE [Check] SET " & String.Join(", ", astrFields.ToArray) & " WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' A SqlParameter can belong to only one command's parameter collection at a
                    ' time. Passing objects that are still attached to another command makes
                    ' AddRange throw ArgumentException.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Update: Error updating record in table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-row update on the caller's open connection, which is left open for further work.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "UPDATE [Check] SET [LookupCode] = @LookupCode, [AccountName] = @AccountName, [StatusCode] = @StatusCode, [StoreID] = @StoreID WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Update: Error updating record in table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Column-by-column update on the caller's open connection. The SET list is built from
    ''' parameter names in the same way as the self-connecting overload.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim astrFields As New List(Of String)
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                astrFields.Add("[" & spParameter.ParameterName.TrimStart("@"c) & "] = " & spParameter.ParameterName)
            Next
            Dim strSql As String = "UPDATE [Check] SET " & String.Join(", ", astrFields.ToArray) & " WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Update: Error updating record in table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-row update inside the caller's transaction, so rollback by the caller undoes it.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strLookupCode As String, ByVal strAccountName As String, ByVal shtStatusCode As Int16, ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "UPDATE [Check] SET [LookupCode] = @LookupCode, [AccountName] = @AccountName, [StatusCode] = @StatusCode, [StoreID] = @StoreID WHERE [ID] = @ID"
            ' The command must carry stTransaction, or SqlClient refuses to run it on a connection
            ' with a pending transaction.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@LookupCode", SqlDbType.NVarChar).Value = strLookupCode
                scCommand.Parameters.Add("@AccountName", SqlDbType.NVarChar).Value = strAccountName
                scCommand.Parameters.Add("@StatusCode", SqlDbType.SmallInt).Value = shtStatusCode
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Update: Error updating record in table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Column-by-column update inside the caller's transaction. The same @-name rule and one-owner
    ''' rule for SqlParameter objects apply.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim astrFields As New List(Of String)
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                astrFields.Add("[" & spParameter.ParameterName.TrimStart("@"c) & "] = " & spParameter.ParameterName)
            Next
            Dim strSql As String = "UPDATE [Check] SET " & String.Join(", ", astrFields.ToArray) & " WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.Update: Error updating record in table ""Check"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the whole [Check] table into a clsDtCheck and returns its first row. It returns
    ''' Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrCheck

        ' Assigning through the function name sets the default result, so an empty read falls
        ' through and returns Nothing.
        GetDataRow = Nothing

        Try
            ' No ORDER BY is given, so which row comes back first is up to the server.
            Dim strSql As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtCheck As New clsDtCheck
                            ' Fill loads every selected row, although only the first is returned.
                            sdaAdapter.Fill(dtCheck)
                            If dtCheck.Rows.Count > 0 Then
                                ' The cast succeeds only if clsDtCheck creates its rows as
                                ' clsDrCheck.
                                GetDataRow = CType(dtCheck.Rows(0), clsDrCheck)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first [Check] row matching every supplied parameter, or Nothing if none matches.
    ''' With no parameters the query has no WHERE clause and behaves like the parameterless
    ''' overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrCheck

        GetDataRow = Nothing

        Try
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' Trim removes @ from both ends of the name. "@StoreID" becomes "[StoreID] =
                ' @StoreID", so each filter is an equality test on the column of the same name.
                astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next
            If astrWhere.Count > 0 Then
                ' Filters are combined with AND. "@StatusCode" and "@StoreID" give "WHERE
                ' [StatusCode] = @StatusCode AND [StoreID] = @StoreID", so a row must satisfy all
                ' of them.
                strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The same parameter objects provide the values referenced in the WHERE text.
                    ' They must not still belong to another command's collection.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Using dtCheck As New clsDtCheck
                            sdaAdapter.Fill(dtCheck)
                            If dtCheck.Rows.Count > 0 Then
                                ' Only the first matching row is returned; any further matches are
                                ' loaded into dtCheck and then ignored.
                                GetDataRow = CType(dtCheck.Rows(0), clsDrCheck)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try

    End Function

End Class
