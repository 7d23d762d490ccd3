' Provides shared routines that insert, update and read rows of the NORLELIA_BudgetPeriod table
' through SqlClient. Each write comes in up to three forms: one opens and closes its own
' connection from modDeclarations.Settings.RmsConnectionString, one runs on an open connection the
' caller owns, and one also joins the caller's transaction. Values reach the server only as
' SqlParameter objects, and Nothing arguments are sent as DBNull. The ParamArray overloads build
' their SET or WHERE text from the parameter names, so each name must be "@" plus a column name.
' Every failure except a thread abort is rethrown as an ApplicationException that names the method
' and the table and keeps the original as InnerException.
Partial Friend NotInheritable Class clsDbNORLELIA_BudgetPeriod

    ' ************************************************************************************************
    ' Table:            NORLELIA_BudgetPeriod
    ' ************************************************************************************************

#Region " Insert..."

    ' ************************************************************************************************
    ' Inserts a record into the NORLELIA_BudgetPeriod table.
    ' ************************************************************************************************
    Friend Shared Sub Insert(ByVal [intID] As [Int32], _
                             ByVal [intEFTType] As [Int32]?, _
                             ByVal [intBGID] As [Int32]?, _
                             ByVal [intBudgetPeriod] As [Int32]?, _
                             ByVal [dtLastUpdated] As [DateTime]?)

        ' Opening the connection also sits inside the Try, so a connection failure is reported
        ' with the same wrapped message as a failed INSERT.
        Try

            ' The caller supplies ID along with the four other columns. DBTimeStamp, which
            ' GetDataRow reads back, is not supplied by this statement.
            Dim strSql As String = "INSERT INTO [NORLELIA_BudgetPeriod] ([ID], [EFTType], [BGID], [BudgetPeriod], " & _
                                   "[LastUpdated]) " & _
                                   "VALUES (@ID, @EFTType, @BGID, @BudgetPeriod, @LastUpdated)"

            ' This overload owns its connection. End Using disposes it even when the command
            ' throws, so no connection outlives the call.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' CommandTimeout is counted in seconds. A statement still running after 15
                    ' seconds is abandoned with a SqlException, which the general handler below
                    ' wraps.
                    scCommand.CommandTimeout = 15
                    ' ID is a plain Int32, not a nullable type, so it is always sent as a value
                    ' and never as NULL.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' A Nothing argument has to become DBNull.Value, because ADO.NET treats a
                    ' parameter whose Value is Nothing as not supplied and the statement then
                    ' fails. For example, intEFTType = Nothing stores NULL in EFTType, while
                    ' intEFTType = 3 stores 3. Each If/Else adds the parameter exactly once.
                    If intEFTType Is Nothing Then scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = intEFTType
                    If intBGID Is Nothing Then scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = intBGID
                    If intBudgetPeriod Is Nothing Then scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = intBudgetPeriod
                    ' SqlDbType.DateTime holds only dates from the year 1753 onward, so an earlier
                    ' DateTime value fails when the command runs.
                    If dtLastUpdated Is Nothing Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = System.DBNull.Value Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' The affected-row count returned by ExecuteNonQuery is discarded.
                    scCommand.ExecuteNonQuery()
                End Using
                ' Close releases the connection before End Using disposes it. Dispose would close
                ' it anyway.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            ' A ThreadAbortException is rethrown unchanged, so the general handler below does not
            ' wrap it.
            Throw

        Catch ex As Exception

            ' Every other failure becomes an ApplicationException whose message is the method
            ' name, the table name and the original message. The original exception stays
            ' reachable through InnerException.
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Insert: Error inserting record to table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

    ' ************************************************************************************************
    ' Inserts a record into the NORLELIA_BudgetPeriod table. 
    ' The connection to the database is provided.
    ' ************************************************************************************************
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal [intID] As [Int32], _
                             ByVal [intEFTType] As [Int32]?, _
                             ByVal [intBGID] As [Int32]?, _
                             ByVal [intBudgetPeriod] As [Int32]?, _
                             ByVal [dtLastUpdated] As [DateTime]?)

        ' This overload neither opens nor closes scConnection. The caller must pass it already
        ' open and still owns it afterwards.
        Try

            Dim strSql As String = "INSERT INTO [NORLELIA_BudgetPeriod] ([ID], [EFTType], [BGID], [BudgetPeriod], " & _
                                   "[LastUpdated]) " & _
                                   "VALUES (@ID, @EFTType, @BGID, @BudgetPeriod, @LastUpdated)"


            ' No transaction is attached here. If the caller has begun a transaction on this
            ' connection, SqlClient refuses the command, and the overload that takes stTransaction
            ' has to be used instead.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                If intEFTType Is Nothing Then scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = intEFTType
                If intBGID Is Nothing Then scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = intBGID
                If intBudgetPeriod Is Nothing Then scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = intBudgetPeriod
                If dtLastUpdated Is Nothing Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = System.DBNull.Value Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                ' A closed connection or a server error surfaces as the same wrapped
                ' ApplicationException as in the first overload.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Insert: Error inserting record to table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

    ' ************************************************************************************************
    ' Inserts a record into the NORLELIA_BudgetPeriod table. 
    ' The connection and transaction to the database is provided.
    ' ************************************************************************************************
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal [intID] As [Int32], _
                             ByVal [intEFTType] As [Int32]?, _
                             ByVal [intBGID] As [Int32]?, _
                             ByVal [intBudgetPeriod] As [Int32]?, _
                             ByVal [dtLastUpdated] As [DateTime]?)

        Try

            Dim strSql As String = "INSERT INTO [NORLELIA_BudgetPeriod] ([ID], [EFTType], [BGID], [BudgetPeriod], " & _
                                   "[LastUpdated]) " & _
                                   "VALUES (@ID, @EFTType, @BGID, @BudgetPeriod, @LastUpdated)"


            ' Passing stTransaction puts the INSERT inside the caller's transaction, so it is
            ' undone if the caller rolls back. The transaction must belong to scConnection.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                If intEFTType Is Nothing Then scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = intEFTType
                If intBGID Is Nothing Then scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = intBGID
                If intBudgetPeriod Is Nothing Then scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = intBudgetPeriod
                If dtLastUpdated Is Nothing Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = System.DBNull.Value Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' This method neither commits nor rolls back stTransaction, even when it throws.
            ' Ending the transaction stays with the caller.
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Insert: Error inserting record to table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region " Update(s)..."

    ' ************************************************************************************************
    ' Updates a record in the NORLELIA_BudgetPeriod table.
    ' ************************************************************************************************
    Friend Shared Sub Update(ByVal [intID] As [Int32], _
                             ByVal [intEFTType] As [Int32]?, _
                             ByVal [intBGID] As [Int32]?, _
                             ByVal [intBudgetPeriod] As [Int32]?, _
                             ByVal [dtLastUpdated] As [DateTime]?)

        Try

            ' Every column of the row with the given ID is overwritten. A Nothing argument writes NULL rather
            ' than keeping the stored value.
            Dim strSql As String = "UPDATE [NORLELIA_BudgetPeriod] " & _
                                   "SET [ID] = @ID, " & _
                                   "[EFTType] = @EFTType, " & _
                                   "[BGID] = @BGID, " & _
                                   "[BudgetPeriod] = @BudgetPeriod, " & _
                                   "[LastUpdated] = @LastUpdated " & _
                                   "WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID feeds both the SET list and the WHERE clause. ID is therefore rewritten
                    ' with its own value, and the key of a row cannot be changed through this
                    ' method.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    If intEFTType Is Nothing Then scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = intEFTType
                    If intBGID Is Nothing Then scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = intBGID
                    If intBudgetPeriod Is Nothing Then scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = intBudgetPeriod
                    If dtLastUpdated Is Nothing Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = System.DBNull.Value Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' If no row has the given ID, nothing changes and no error is raised, because
                    ' the affected-row count is not checked.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Update: Error updating record in table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

    ' ************************************************************************************************
    ' Updates a record in the NORLELIA_BudgetPeriod table. 
    ' ************************************************************************************************
    Friend Shared Sub Update(ByVal ParamArray aspParams As SqlClient.SqlParameter())

        ' lstr collects one "[column] = @column" assignment per parameter, in the order the caller
        ' passed them.
        Dim lstr As New List(Of String)

        Try

            ' Only the columns passed as parameters are changed and the others keep their stored
            ' values, unlike the fixed-column overloads.
            For Each spCurr As SqlClient.SqlParameter In aspParams
                ' This check throws inside the Try. The caller therefore receives it wrapped by
                ' the handler below, with the Update prefix and table name in front.
                If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                ' A parameter named "@BudgetPeriod" yields "[BudgetPeriod] = @BudgetPeriod". Only
                ' leading '@' characters are removed, and the remainder must match a column name
                ' or the server rejects the statement.
                lstr.Add("[" & spCurr.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spCurr.ParameterName)
            Next
            ' The WHERE clause is added only when some parameter is named @ID, compared without
            ' regard to case. For example, @ID = 5 and @BGID = 9 give "UPDATE
            ' [NORLELIA_BudgetPeriod] SET [ID] = @ID, [BGID] = @BGID WHERE [ID] = @ID", which
            ' changes BGID on row 5 only. Without an @ID parameter there is no WHERE, so every row
            ' in the table is updated. With no parameters at all, the SET list is empty and the
            ' server rejects the statement.
            Dim strSql As String = "UPDATE [NORLELIA_BudgetPeriod] " & _
                                   "SET " & String.Join(", ", lstr.ToArray()) & _
                                   If(Array.Exists(aspParams, Function(spParam As SqlClient.SqlParameter) String.Equals(spParam.ParameterName, "@ID", StringComparison.OrdinalIgnoreCase)), " WHERE [ID] = @ID", "")

            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects, so each name, type
                    ' and value must already be set. SqlClient throws if a parameter already
                    ' belongs to another command's collection.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                ' As in the fixed-column overload, the connection is released here before End
                ' Using disposes it.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Update: Error updating record in table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

    ' ************************************************************************************************
    ' Updates a record in the NORLELIA_BudgetPeriod table. 
    ' The connection to the database is provided.
    ' ************************************************************************************************
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal [intID] As [Int32], _
                             ByVal [intEFTType] As [Int32]?, _
                             ByVal [intBGID] As [Int32]?, _
                             ByVal [intBudgetPeriod] As [Int32]?, _
                             ByVal [dtLastUpdated] As [DateTime]?)

        Try

            ' Every column of the row with the given ID is overwritten on the caller's open connection, which is
            ' left open afterwards.
            Dim strSql As String = "UPDATE [NORLELIA_BudgetPeriod] " & _
                                   "SET [ID] = @ID, " & _
                                   "[EFTType] = @EFTType, " & _
                                   "[BGID] = @BGID, " & _
                                   "[BudgetPeriod] = @BudgetPeriod, " & _
                                   "[LastUpdated] = @LastUpdated " & _
                                   "WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                If intEFTType Is Nothing Then scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = intEFTType
                If intBGID Is Nothing Then scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = intBGID
                If intBudgetPeriod Is Nothing Then scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = intBudgetPeriod
                If dtLastUpdated Is Nothing Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = System.DBNull.Value Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Update: Error updating record in table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

    ' ************************************************************************************************
    ' Updates a record in the NORLELIA_BudgetPeriod table. 
    ' The connection to the database is provided.
    ' ************************************************************************************************
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal ParamArray aspParams As SqlClient.SqlParameter())

        ' Same assignment list as the ParamArray overload that opens its own connection.
        Dim lstr As New List(Of String)

        Try

            For Each spCurr As SqlClient.SqlParameter In aspParams
                If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                lstr.Add("[" & spCurr.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spCurr.ParameterName)
            Next
            ' The SET text and the optional WHERE [ID] = @ID clause are built exactly as in the
            ' self-connecting ParamArray overload, so a call without @ID updates every row.
            Dim strSql As String = "UPDATE [NORLELIA_BudgetPeriod] " & _
                                   "SET " & String.Join(", ", lstr.ToArray()) & _
                                   If(Array.Exists(aspParams, Function(spParam As SqlClient.SqlParameter) String.Equals(spParam.ParameterName, "@ID", StringComparison.OrdinalIgnoreCase)), " WHERE [ID] = @ID", "")

            ' The command runs on the caller's open connection, which is neither opened nor closed
            ' here. A connection with a pending transaction needs the transaction overload below.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Update: Error updating record in table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

    ' ************************************************************************************************
    ' Updates a record in the NORLELIA_BudgetPeriod table. 
    ' The connection and transaction to the database is provided.
    ' ************************************************************************************************
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal [intID] As [Int32], _
                             ByVal [intEFTType] As [Int32]?, _
                             ByVal [intBGID] As [Int32]?, _
                             ByVal [intBudgetPeriod] As [Int32]?, _
                             ByVal [dtLastUpdated] As [DateTime]?)

        ' This is the same full overwrite as the first Update, including writing NULL for Nothing
        ' arguments, but run as part of the caller's transaction.
        Try

            Dim strSql As String = "UPDATE [NORLELIA_BudgetPeriod] " & _
                                   "SET [ID] = @ID, " & _
                                   "[EFTType] = @EFTType, " & _
                                   "[BGID] = @BGID, " & _
                                   "[BudgetPeriod] = @BudgetPeriod, " & _
                                   "[LastUpdated] = @LastUpdated " & _
                                   "WHERE [ID] = @ID"

            ' The command carries stTransaction, which SqlClient requires when the connection has
            ' a pending local transaction. Commit or rollback is left to the caller.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                If intEFTType Is Nothing Then scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@EFTType", SqlDbType.Int).Value = intEFTType
                If intBGID Is Nothing Then scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BGID", SqlDbType.Int).Value = intBGID
                If intBudgetPeriod Is Nothing Then scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = System.DBNull.Value Else scCommand.Parameters.Add("@BudgetPeriod", SqlDbType.Int).Value = intBudgetPeriod
                If dtLastUpdated Is Nothing Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = System.DBNull.Value Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Update: Error updating record in table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

    ' ************************************************************************************************
    ' Updates a record in the NORLELIA_BudgetPeriod table. 
    ' The connection and transaction to the database is provided.
    ' ************************************************************************************************
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal ParamArray aspParams As SqlClient.SqlParameter())

        ' Same assignment list as the other ParamArray overloads.
        Dim lstr As New List(Of String)

        Try

            For Each spCurr As SqlClient.SqlParameter In aspParams
                If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                lstr.Add("[" & spCurr.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spCurr.ParameterName)
            Next
            ' The statement text is built as in the other ParamArray overloads. Only the
            ' connection and transaction it runs on differ.
            Dim strSql As String = "UPDATE [NORLELIA_BudgetPeriod] " & _
                                   "SET " & String.Join(", ", lstr.ToArray()) & _
                                   If(Array.Exists(aspParams, Function(spParam As SqlClient.SqlParameter) String.Equals(spParam.ParameterName, "@ID", StringComparison.OrdinalIgnoreCase)), " WHERE [ID] = @ID", "")

            ' The UPDATE joins stTransaction, so a later rollback by the caller undoes it,
            ' including an all-row update made without @ID.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Update: Error updating record in table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region " GetDataRow(s)..."

    ' ************************************************************************************************
    ' Retrieves the first record from the NORLELIA_BudgetPeriod table.
    ' ************************************************************************************************
    Friend Shared Function GetDataRow() As clsDrNORLELIA_BudgetPeriod

        ' drReturn is filled only inside the Try. The method returns it after End Try, so an
        ' exception never leads to a returned row.
        Dim drReturn As clsDrNORLELIA_BudgetPeriod = Nothing

        Try

            ' The query has no WHERE clause, so Fill loads every row of the table into memory
            ' although only one row is returned.
            Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] " & _
                                   "FROM [NORLELIA_BudgetPeriod]"

            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' SqlDataAdapter.Fill opens and closes a connection only if it finds it
                    ' closed. Here the connection is already open, so it stays open until the
                    ' Close below.
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Fill matches the selected columns to the typed table's columns by name,
                        ' including DBTimeStamp.
                        Using dtTable As New clsDtNORLELIA_BudgetPeriod()
                            sdaAdapter.Fill(dtTable)
                            ' No ORDER BY is given, so the first row is whichever the server
                            ' returns first. When no rows come back, drReturn stays Nothing. The
                            ' cast relies on clsDtNORLELIA_BudgetPeriod creating rows of type
                            ' clsDrNORLELIA_BudgetPeriod.
                            If dtTable.Rows.Count > 0 Then drReturn = DirectCast(dtTable.Rows(0), clsDrNORLELIA_BudgetPeriod)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

        ' This is reached only when no exception was thrown. It is Nothing for an empty table,
        ' otherwise the first row read.
        Return drReturn

    End Function

    ' ************************************************************************************************
    ' Retrieves the first record from the NORLELIA_BudgetPeriod table matching the given parameters.
    ' ************************************************************************************************
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrNORLELIA_BudgetPeriod

        Dim drReturn As clsDrNORLELIA_BudgetPeriod = Nothing

        Try

            ' lstr holds one equality condition per parameter.
            Dim lstr As New List(Of String)
            Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] " & _
                                   "FROM [NORLELIA_BudgetPeriod]"
            ' Each parameter is checked for a leading '@' before use. A failed check is rethrown
            ' wrapped with the GetDataRow prefix by the handler below.
            For Each spCurr As SqlClient.SqlParameter In aspParams
                If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                ' Each parameter name, without its '@', becomes the column it is compared with, so
                ' "@BGID" yields "[BGID] = @BGID". A name must match a column of
                ' NORLELIA_BudgetPeriod exactly, or the server rejects the query.
                lstr.Add("[" & spCurr.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurr.ParameterName)
            Next
            ' Conditions are joined with AND, so a row must satisfy all of them. For example,
            ' @BGID = 4 and @BudgetPeriod = 2 give "... WHERE [BGID] = @BGID AND [BudgetPeriod] =
            ' @BudgetPeriod". With no parameters no WHERE is added, and the result matches the
            ' parameterless overload. A parameter whose value is DBNull never matches, because
            ' "column = NULL" is not true under SQL Server's default ANSI_NULLS setting.
            If lstr.Count > 0 Then strSql = strSql & " WHERE " & Join(lstr.ToArray(), " AND ")

            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached as they are, so the same
                    ' object cannot also sit in another command's parameter collection.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTable As New clsDtNORLELIA_BudgetPeriod()
                            sdaAdapter.Fill(dtTable)
                            ' Only Rows(0) is returned. When several rows match, the one that
                            ' comes first is up to the server, since no ORDER BY is given.
                            If dtTable.Rows.Count > 0 Then drReturn = DirectCast(dtTable.Rows(0), clsDrNORLELIA_BudgetPeriod)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table """ & "NORLELIA_BudgetPeriod"": " & ex.Message, ex)

        End Try

        ' This is Nothing when no row satisfies every condition.
        Return drReturn

    End Function

#End Region

End Class
