' Reads and writes rows of the NORLELIA_ProvencoTrans table through shared ADO.NET calls, with no
' instance state. Inserts and updates come in three flavours: one opens its own connection from
' Settings.RmsConnectionString, one runs on a connection the caller has already opened, and one
' also joins the caller's SqlTransaction. The update overloads that take SqlParameter arrays build
' their SET list from the parameter names. GetDataRow fills a clsDtNORLELIA_ProvencoTrans table
' and hands back only its first row. Every method rethrows ThreadAbortException unchanged and
' wraps any other failure in an ApplicationException that carries the original as its inner
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_ProvencoTrans

#Region "Methods - Insert"

    ''' <summary>
    ''' Opens and closes its own connection, so the insert commits on its own and cannot be rolled
    ''' back together with other work.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intProvencoTransNo As Integer?, ByVal intRMSTransactionNo As Integer?, ByVal strRctData As String, ByVal intProFlag As Integer?)
        Try

            ' ID is not generated here; the caller supplies it, and a clash with an existing key
            ' surfaces as the wrapped ApplicationException below.
            Dim strSQL As String = "INSERT INTO [NORLELIA_ProvencoTrans] ([ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]) VALUES (@ID, @ProvencoTransNo, @RMSTransactionNo, @RctData, @ProFlag)"
            ' The Using block disposes the connection even when the command throws, so the
            ' explicit Close further down only matters on the success path.
            Using scConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Fifteen seconds, replacing the ADO.NET default of thirty; a slow server
                    ' yields a timeout SqlException, which is wrapped like any other error.
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                    ' Nullable arguments become DBNull.Value when empty, because a parameter whose
                    ' Value is Nothing is not sent as SQL NULL; for example, intProvencoTransNo =
                    ' Nothing stores NULL, while 0 stores 0.
                    If intProvencoTransNo Is Nothing Then scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = intProvencoTransNo
                    If intRMSTransactionNo Is Nothing Then scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = intRMSTransactionNo
                    ' Only Nothing becomes NULL; any other string, however short, is sent as
                    ' NVarChar with its length taken from the value.
                    If strRctData Is Nothing Then scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = strRctData
                    If intProFlag Is Nothing Then scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = intProFlag

                    ' The affected-row count is ignored, so the method reports success as long as
                    ' the server raises no error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            ' Rethrown unwrapped so a thread abort is not disguised as a data error by the general
            ' handler below.
            Throw
        Catch ex As Exception
            ' The message names the method and table, and the original exception is kept as
            ' InnerException for its details.
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Insert: Error inserting record to table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The caller owns scConnection: it must already be open, and this method neither opens, closes
    ''' nor disposes it. On a connection with a pending local transaction this overload fails,
    ''' because SqlClient requires such commands to carry that transaction; use the next overload
    ''' instead.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal intProvencoTransNo As Integer?, ByVal intRMSTransactionNo As Integer?, ByVal strRctData As String, ByVal intProFlag As Integer?)
        Try

            Dim strSQL As String = "INSERT INTO [NORLELIA_ProvencoTrans] ([ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]) VALUES (@ID, @ProvencoTransNo, @RMSTransactionNo, @RctData, @ProFlag)"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                If intProvencoTransNo Is Nothing Then scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = intProvencoTransNo
                If intRMSTransactionNo Is Nothing Then scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = intRMSTransactionNo
                If strRctData Is Nothing Then scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = strRctData
                If intProFlag Is Nothing Then scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = intProFlag

                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Insert: Error inserting record to table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used to make the insert part of the caller's unit of work; stTransaction must belong to
    ''' scConnection, and committing or rolling back is left to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intProvencoTransNo As Integer?, ByVal intRMSTransactionNo As Integer?, ByVal strRctData As String, ByVal intProFlag As Integer?)
        Try

            Dim strSQL As String = "INSERT INTO [NORLELIA_ProvencoTrans] ([ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]) VALUES (@ID, @ProvencoTransNo, @RMSTransactionNo, @RctData, @ProFlag)"
            ' Passing the transaction to the command is what enlists it; without it the command
            ' would be refused while the transaction is open.
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                If intProvencoTransNo Is Nothing Then scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = intProvencoTransNo
                If intRMSTransactionNo Is Nothing Then scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = intRMSTransactionNo
                If strRctData Is Nothing Then scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = strRctData
                If intProFlag Is Nothing Then scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = intProFlag

                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Insert: Error inserting record to table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Methods - Update"

    ''' <summary>
    ''' Full-row update keyed on intID that overwrites every column; a Nothing argument clears that
    ''' column to NULL rather than leaving it unchanged. For example, Update(5, Nothing, 42, "x", 1)
    ''' sets ProvencoTransNo to NULL on row 5.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intProvencoTransNo As Integer?, ByVal intRMSTransactionNo As Integer?, ByVal strRctData As String, ByVal intProFlag As Integer?)
        Try

            ' Because ID is assigned its own value, the key never changes here; every other column
            ' is rewritten from the arguments.
            Dim strSQL As String = "UPDATE [NORLELIA_ProvencoTrans] SET [ID] = @ID, [ProvencoTransNo] = @ProvencoTransNo, [RMSTransactionNo] = @RMSTransactionNo, [RctData] = @RctData, [ProFlag] = @ProFlag WHERE [ID] = @ID"
            Using scConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                    If intProvencoTransNo Is Nothing Then scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = intProvencoTransNo
                    If intRMSTransactionNo Is Nothing Then scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = intRMSTransactionNo
                    If strRctData Is Nothing Then scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = strRctData
                    If intProFlag Is Nothing Then scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = intProFlag

                    ' If no row has this ID, zero rows change and no error is raised, so a missing
                    ' record goes unnoticed by the caller.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Update: Error updating record in table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update: only the columns named by the parameters are written, each parameter name
    ''' doubling as its column name.
    ''' </summary>
    Friend Shared Sub Update(ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try

            Dim aList As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' All names are checked before any connection is opened, so a bad name fails fast
                ' and touches nothing.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For example, a parameter named "@ProFlag" produces "[ProFlag] = @ProFlag";
                ' TrimStart removes every leading "@", not just one.
                aList.Add("[" & spParam.ParameterName.TrimStart("@") & "] = " & spParam.ParameterName)
            Next
            ' The WHERE clause is added only when the exact text "[ID] = @ID" is in the list, and
            ' the comparison is case-sensitive. Without an @ID parameter, or with one named "@id",
            ' the statement has no WHERE and sets the listed columns on every row. Any @ID
            ' parameter also appears in SET, assigning ID its own value. With no parameters at
            ' all, the SET list is empty and the server rejects the statement.
            Dim strSQL As String = "UPDATE [NORLELIA_ProvencoTrans] SET " & String.Join(", ", aList.ToArray) & If(aList.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
            Using scConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15

                    ' The caller's parameter objects themselves join this command's collection;
                    ' SqlClient refuses to add a parameter that already belongs to another
                    ' command, so fresh instances are needed for each call.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Update: Error updating record in table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full-row update as the self-connecting overload, but on the caller's open connection,
    ''' which is left open afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal intProvencoTransNo As Integer?, ByVal intRMSTransactionNo As Integer?, ByVal strRctData As String, ByVal intProFlag As Integer?)
        Try

            Dim strSQL As String = "UPDATE [NORLELIA_ProvencoTrans] SET [ID] = @ID, [ProvencoTransNo] = @ProvencoTransNo, [RMSTransactionNo] = @RMSTransactionNo, [RctData] = @RctData, [ProFlag] = @ProFlag WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                If intProvencoTransNo Is Nothing Then scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = intProvencoTransNo
                If intRMSTransactionNo Is Nothing Then scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = intRMSTransactionNo
                If strRctData Is Nothing Then scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = strRctData
                If intProFlag Is Nothing Then scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = intProFlag

                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Update: Error updating record in table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try

            Dim aList As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                aList.Add("[" & spParam.ParameterName.TrimStart("@") & "] = " & spParam.ParameterName)
            Next
            ' Built identically to the statement in the self-connecting overload, so a change to
            ' the key rule must be made in all three partial-update methods.
            Dim strSQL As String = "UPDATE [NORLELIA_ProvencoTrans] SET " & String.Join(", ", aList.ToArray) & If(aList.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Update: Error updating record in table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update inside the caller's transaction; it becomes permanent only when the caller
    ''' commits.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intProvencoTransNo As Integer?, ByVal intRMSTransactionNo As Integer?, ByVal strRctData As String, ByVal intProFlag As Integer?)
        Try

            Dim strSQL As String = "UPDATE [NORLELIA_ProvencoTrans] SET [ID] = @ID, [ProvencoTransNo] = @ProvencoTransNo, [RMSTransactionNo] = @RMSTransactionNo, [RctData] = @RctData, [ProFlag] = @ProFlag WHERE [ID] = @ID"
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                If intProvencoTransNo Is Nothing Then scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProvencoTransNo", SqlDbType.Int).Value = intProvencoTransNo
                If intRMSTransactionNo Is Nothing Then scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@RMSTransactionNo", SqlDbType.Int).Value = intRMSTransactionNo
                If strRctData Is Nothing Then scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = DBNull.Value Else scCommand.Parameters.Add("@RctData", SqlDbType.NVarChar).Value = strRctData
                If intProFlag Is Nothing Then scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = DBNull.Value Else scCommand.Parameters.Add("@ProFlag", SqlDbType.Int).Value = intProFlag

                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Update: Error updating record in table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update inside the caller's transaction, combining the name-driven SET list with
    ''' transactional enlistment.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try

            Dim aList As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                aList.Add("[" & spParam.ParameterName.TrimStart("@") & "] = " & spParam.ParameterName)
            Next
            ' Without an "@ID" parameter this updates every row, though still only within the
            ' transaction until it is committed.
            Dim strSQL As String = "UPDATE [NORLELIA_ProvencoTrans] SET " & String.Join(", ", aList.ToArray) & If(aList.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
            Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Update: Error updating record in table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Reads the whole table with no filter or ORDER BY, so the row returned is whichever one the
    ''' server yields first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrNORLELIA_ProvencoTrans
        Dim drNORLELIA_ProvencoTrans As clsDrNORLELIA_ProvencoTrans = Nothing
        Try

            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"
            Using scConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        ' The typed table gives the returned row its clsDrNORLELIA_ProvencoTrans
                        ' shape; Fill maps the selected columns onto it by name.
                        Using dtNORLELIA_ProvencoTrans As New clsDtNORLELIA_ProvencoTrans
                            sdaAdapter.Fill(dtNORLELIA_ProvencoTrans)

                            ' An empty table leaves the result as Nothing, so callers must check
                            ' for Nothing rather than expect an exception.
                            If dtNORLELIA_ProvencoTrans.Rows.Count > 0 Then drNORLELIA_ProvencoTrans = dtNORLELIA_ProvencoTrans.Rows(0)

                        End Using

                    End Using

                End Using

                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
        ' Reached only on success; every failure path throws from the Catch blocks instead.
        Return drNORLELIA_ProvencoTrans
    End Function

    ''' <summary>
    ''' Filtered read: each parameter becomes an equality test on the column of the same name, and
    ''' only the first matching row is returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrNORLELIA_ProvencoTrans
        Dim drNORLELIA_ProvencoTrans As clsDrNORLELIA_ProvencoTrans = Nothing
        Try

            'Build the WHERE clause
            Dim aList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips "@" from both ends of the name, while the Update overloads strip
                ' only the front.
                aList.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next
            ' Conditions are joined with AND, so every parameter must match; for example, @ID and
            ' @ProFlag give "WHERE [ID] = @ID AND [ProFlag] = @ProFlag". With no parameters the
            ' query matches the whole table, just like the parameterless overload.
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            Using scConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' A parameter whose value is DBNull compares with "=", which under default
                    ' ANSI_NULLS settings matches no row, so NULL columns cannot be found this
                    ' way.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

                        Using dtNORLELIA_ProvencoTrans As New clsDtNORLELIA_ProvencoTrans
                            sdaAdapter.Fill(dtNORLELIA_ProvencoTrans)

                            ' Several rows may match, but without an ORDER BY only the first one
                            ' returned is kept and the rest are discarded.
                            If dtNORLELIA_ProvencoTrans.Rows.Count > 0 Then drNORLELIA_ProvencoTrans = dtNORLELIA_ProvencoTrans.Rows(0)

                        End Using

                    End Using

                End Using

                scConnection.Close()
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
        ' Nothing here means no row matched the filter, not that an error occurred.
        Return drNORLELIA_ProvencoTrans
    End Function

End Class
