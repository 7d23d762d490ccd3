' Writes rows of the MRS_SyncItem table through SqlClient using parameterised INSERT and UPDATE
' statements. Each operation comes in three forms: one opens and closes its own connection from
' Settings.RmsConnectionString, one runs on a connection the caller has already opened, and one
' runs on that connection inside the caller's SqlTransaction. The Insert functions let the
' database assign SyncItemID and read the new value back with SELECT @@Identity on the same
' connection, while the Insert subs write a SyncItemID supplied by the caller. Update either
' rewrites all six data columns of one row or builds its SET list from caller-supplied
' SqlParameter objects. Every method uses a 15-second command timeout, passes ThreadAbortException
' through and wraps any other error in an ApplicationException that names the method and table. No
' state is shared between calls, and the caller-connection forms leave opening, closing and
' committing to the caller.
Partial Friend NotInheritable Class clsDbMRS_SyncItem

#Region " Insert "

    Friend Shared Function Insert( _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    ) As Integer
        ' Only the statement text is held here; every value reaches the server as a parameter and
        ' is never concatenated into the SQL.
        Dim strSQL As String

        Try
            ' build the INSERT SQL statement --------------------------------------------------------------------------
            strSQL = "INSERT INTO [MRS_SyncItem] (" & _
                "[SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total]) VALUES (" & _
             "@SyncID, @Action, @InvoiceNumber, @CompanyName, @PONumber, @Total)"
            ' create the DB objects, open the connection --------------------------------------------------------------
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' Open is called inside the Using block, so a failed open still disposes the
                ' connection, and the error is wrapped by the Catch below.
                scConnection.Open()
                ' if we do not need a transaction, execute the SQL ----------------------------------------------------
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The timeout is fifteen seconds rather than the SqlClient default of thirty;
                    ' a statement that runs longer raises a timeout SqlException, which the
                    ' general Catch wraps.
                    scCommand.CommandTimeout = 15
                    ' add the parameters ----------------------------------------------------------------------------
                    With scCommand.Parameters
                        .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                        .Add("@Action", SqlDbType.VarChar).Value = strAction
                        .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                        .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                        .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                        ' A Nothing total is sent as DBNull.Value so that the column is stored as
                        ' SQL NULL, because a parameter whose Value is left as Nothing counts as
                        ' not supplied and the statement would fail. For example, decTotal =
                        ' Nothing gives a NULL Total, and decTotal = 12.50 gives 12.50.
                        If decTotal Is Nothing Then
                            .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                        Else
                            .Add("@Total", SqlDbType.Decimal).Value = decTotal
                        End If
                    End With
                    ' The row count from ExecuteNonQuery is discarded; a failed insert shows up
                    ' only as an exception.
                    scCommand.ExecuteNonQuery()
                End Using
                ' retrieve the last SyncItemID (autonumber) -----------------------------------------------------------
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' Assigning to the function name sets the return value without leaving the
                    ' method, so the connection is still closed afterwards. @@Identity comes back
                    ' as a numeric value that CInt converts to Integer. If the session has
                    ' produced no identity, the scalar is DBNull, the conversion fails, and the
                    ' caller receives the wrapped ApplicationException.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using
                scConnection.Close()
            End Using
        Catch exp As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is, so an aborting thread is not turned into
            ' an ApplicationException by the general Catch below.
            Throw
        Catch exp As Exception
            ' Any other failure, such as a SQL error, a timeout or a conversion error, is rethrown
            ' as an ApplicationException whose message names the method and table and whose
            ' InnerException keeps the original error.
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Insert: Error inserting record to table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one row with a SyncItemID chosen by the caller, so nothing is read back; the other
    ''' steps match the ID-returning form that owns its connection. If the server rejects the given
    ''' key, for example because the ID already exists, the error arrives wrapped in the
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal intSyncItemID As Integer, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    )
        Dim strSQL As String

        Try
            ' build the INSERT SQL statement --------------------------------------------------------------------------
            strSQL = "INSERT INTO [MRS_SyncItem] (" & _
                "[SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total]) VALUES (" & _
             "@SyncItemID, @SyncID, @Action, @InvoiceNumber, @CompanyName, @PONumber, @Total)"
            ' create the DB objects, open the connection --------------------------------------------------------------
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' As in the other self-contained methods, the open happens inside Using, so the
                ' connection is disposed even when a later step throws.
                scConnection.Open()
                ' if we do not need a transaction, execute the SQL ----------------------------------------------------
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' add the parameters ----------------------------------------------------------------------------
                    With scCommand.Parameters
                        ' These names must match the placeholders in the INSERT text exactly. The
                        ' order of the Add calls does not matter because SqlClient binds
                        ' parameters by name.
                        .Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                        .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                        .Add("@Action", SqlDbType.VarChar).Value = strAction
                        .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                        .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                        .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                        If decTotal Is Nothing Then
                            .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                        Else
                            .Add("@Total", SqlDbType.Decimal).Value = decTotal
                        End If
                    End With
                    scCommand.ExecuteNonQuery()
                End Using
                ' The row has its final key already, so this form ends as soon as the INSERT
                ' completes.
                scConnection.Close()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Insert: Error inserting record to table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' In this form scConnection must already be open, and it is neither opened nor closed here, so
    ''' several calls can share one connection. No transaction is attached to the commands, so the
    ''' connection must not have a pending local transaction; SqlClient rejects commands that lack
    ''' their Transaction on such a connection, and the transaction overload exists for that case.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    ) As Integer
        Dim strSQL As String

        Try
            ' build the INSERT SQL statement --------------------------------------------------------------------------
            strSQL = "INSERT INTO [MRS_SyncItem] (" & _
                "[SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total]) VALUES (" & _
             "@SyncID, @Action, @InvoiceNumber, @CompanyName, @PONumber, @Total)"
            ' if we do not need a transaction, execute the SQL ----------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' add the parameters ----------------------------------------------------------------------------
                With scCommand.Parameters
                    .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Add("@Action", SqlDbType.VarChar).Value = strAction
                    .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                    .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                    .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                    If decTotal Is Nothing Then
                        .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        .Add("@Total", SqlDbType.Decimal).Value = decTotal
                    End If
                End With
                ' The INSERT runs on scConnection, and the identity query below must use the same
                ' connection for @@Identity to see this row.
                scCommand.ExecuteNonQuery()
            End Using
            ' retrieve the last SyncItemID (autonumber) -----------------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' Returning inside the Using block still disposes the command before the function
                ' exits, and the caller's connection stays open.
                Return CInt(scCommand.ExecuteScalar)
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Insert: Error inserting record to table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' This caller-connection form takes an explicit SyncItemID. Like the other caller-connection
    ''' methods, it expects an open connection with no pending transaction and leaves that
    ''' connection open on return.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intSyncItemID As Integer, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    )
        Dim strSQL As String

        Try
            ' build the INSERT SQL statement --------------------------------------------------------------------------
            strSQL = "INSERT INTO [MRS_SyncItem] (" & _
                "[SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total]) VALUES (" & _
             "@SyncItemID, @SyncID, @Action, @InvoiceNumber, @CompanyName, @PONumber, @Total)"
            ' if we do not need a transaction, execute the SQL ----------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' add the parameters ----------------------------------------------------------------------------
                With scCommand.Parameters
                    ' All seven values are bound here, including the caller's key; nothing is
                    ' generated by this method.
                    .Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                    .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Add("@Action", SqlDbType.VarChar).Value = strAction
                    .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                    .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                    .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                    If decTotal Is Nothing Then
                        .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        .Add("@Total", SqlDbType.Decimal).Value = decTotal
                    End If
                End With
                scCommand.ExecuteNonQuery()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Insert: Error inserting record to table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' In this transaction form, both the INSERT and the identity query are given stTransaction, so
    ''' the new row belongs to the caller's transaction and a later rollback removes it even though
    ''' its ID has already been returned. stTransaction must belong to scConnection; SqlClient
    ''' raises an error when a command's transaction comes from another connection.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    ) As Integer
        Dim strSQL As String

        Try
            ' build the INSERT SQL statement --------------------------------------------------------------------------
            strSQL = "INSERT INTO [MRS_SyncItem] (" & _
                "[SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total]) VALUES (" & _
             "@SyncID, @Action, @InvoiceNumber, @CompanyName, @PONumber, @Total)"
            ' if we need a transaction, execute the SQL with it -------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' add the parameters ------------------------------------------------------------------------
                With scCommand.Parameters
                    .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Add("@Action", SqlDbType.VarChar).Value = strAction
                    .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                    .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                    .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                    If decTotal Is Nothing Then
                        .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        .Add("@Total", SqlDbType.Decimal).Value = decTotal
                    End If
                End With
                scCommand.ExecuteNonQuery()
            End Using
            ' retrieve the last SyncItemID (autonumber) -----------------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query must also carry stTransaction, because on a connection with a
                ' pending transaction SqlClient rejects a command without it.
                scCommand.CommandTimeout = 15
                ' The ID read here reflects the uncommitted insert within this session; CInt
                ' converts the numeric result as in the other Insert functions.
                Return CInt(scCommand.ExecuteScalar)
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Insert: Error inserting record to table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' This transaction form takes a caller-supplied SyncItemID. The insert is kept only if the
    ''' caller later commits stTransaction, and a rollback undoes it.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intSyncItemID As Integer, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    )
        Dim strSQL As String

        Try
            ' build the INSERT SQL statement --------------------------------------------------------------------------
            strSQL = "INSERT INTO [MRS_SyncItem] (" & _
                "[SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total]) VALUES (" & _
             "@SyncItemID, @SyncID, @Action, @InvoiceNumber, @CompanyName, @PONumber, @Total)"
            ' if we need a transaction, execute the SQL with it -------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' add the parameters ------------------------------------------------------------------------
                With scCommand.Parameters
                    .Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                    .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Add("@Action", SqlDbType.VarChar).Value = strAction
                    .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                    .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                    .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                    If decTotal Is Nothing Then
                        .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        .Add("@Total", SqlDbType.Decimal).Value = decTotal
                    End If
                End With
                ' The key came from the caller, so nothing is read back after the insert.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Insert: Error inserting record to table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

#End Region

#Region " Update "

    ''' <summary>
    ''' Rewrites every data column of the row whose SyncItemID equals intSyncItemID, using its own
    ''' connection. No column can be left unchanged, so a partial change needs the ParamArray
    ''' overload. If no row has that ID, the statement affects nothing and no error is raised,
    ''' because the row count is not checked.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intSyncItemID As Integer, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    )
        Dim strSQL As String

        Try
            ' build the UPDATE SQL statement -------------------------------------------------------------------------
            strSQL = "UPDATE [MRS_SyncItem] SET " & _
                "[SyncID] = @SyncID, [Action] = @Action, [InvoiceNumber] = @InvoiceNumber, [CompanyName] = @CompanyName, [PONumber] = @PONumber, [Total] = @Total WHERE [SyncItemID] = @SyncItemID"
            ' create the DB objects, open the connection --------------------------------------------------------------
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection opens only after the statement text is built, and it is disposed
                ' by the Using block on every path.
                scConnection.Open()
                ' if we do not need a transaction, execute the SQL ----------------------------------------------------
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' add the parameters -----------------------------------------------------------------------
                    With scCommand.Parameters
                        .Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                        .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                        .Add("@Action", SqlDbType.VarChar).Value = strAction
                        .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                        .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                        .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                        ' As in Insert, a Nothing total sets the Total column to NULL instead of
                        ' keeping its old value. For example, updating a row whose Total is 80.00
                        ' with decTotal = Nothing leaves Total as NULL.
                        If decTotal Is Nothing Then
                            .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                        Else
                            .Add("@Total", SqlDbType.Decimal).Value = decTotal
                        End If
                    End With
                    ' ExecuteNonQuery returns the number of matched rows, 0 or more, but that
                    ' count is discarded, so a missing row and a successful update look the same
                    ' to the caller.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Update: Error updating record in table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

    Friend Shared Sub Update( _
        ByVal intSyncItemID As Integer, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )
        ' This list collects one "[Column] = @Column" fragment per parameter, in the order the
        ' parameters were passed. With an empty parameter array the list stays empty and the SET
        ' clause has no assignments, so the server rejects the statement and the error comes back
        ' wrapped.
        Dim alFields As New List(Of String)
        Dim strSQL As String

        Try
            ' check parameters ----------------------------------------------------------------------------------------
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Names are checked before any connection is opened, so a badly named parameter
                ' fails without touching the database. The ApplicationException raised here is
                ' caught by the general Catch and wrapped a second time, so callers find this
                ' message in InnerException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes the leading '@' characters to form the bracketed column name,
                ' while the full parameter name stays as the placeholder. For example, "@PONumber"
                ' becomes "[PONumber] = @PONumber".
                alFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' build the UPDATE SQL statement -------------------------------------------------------------------------
            strSQL = "UPDATE [MRS_SyncItem] SET " & String.Join(", ", alFields.ToArray) & " WHERE [SyncItemID] = @SyncItemID"
            ' create the DB objects, open the connection --------------------------------------------------------------
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened only after every parameter name has passed the check
                ' above.
                scConnection.Open()
                ' if we do not need a transaction, execute the SQL ----------------------------------------------------
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' add the parameters -----------------------------------------------------------------------
                    scCommand.Parameters.Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                    ' AddRange attaches the caller's own SqlParameter objects to this command.
                    ' SqlClient will not add a parameter that already belongs to another
                    ' collection, so each call needs fresh parameter instances. The caller must
                    ' not pass @SyncItemID, because it is added above and would then be declared
                    ' twice.
                    scCommand.Parameters.AddRange(aspParams)
                    ' The type and size of each extra parameter come from how the caller built it;
                    ' where they were not set, SqlClient infers them from Value.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Update: Error updating record in table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' This caller-connection form of the full update expects scConnection to be open with no
    ''' pending local transaction. It overwrites all six data columns of the matching row and leaves
    ''' the connection open.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intSyncItemID As Integer, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    )
        Dim strSQL As String

        Try
            ' build the UPDATE SQL statement -------------------------------------------------------------------------
            strSQL = "UPDATE [MRS_SyncItem] SET " & _
                "[SyncID] = @SyncID, [Action] = @Action, [InvoiceNumber] = @InvoiceNumber, [CompanyName] = @CompanyName, [PONumber] = @PONumber, [Total] = @Total WHERE [SyncItemID] = @SyncItemID"
            ' if we do not need a transaction, execute the SQL ----------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' add the parameters -----------------------------------------------------------------------
                With scCommand.Parameters
                    .Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                    .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Add("@Action", SqlDbType.VarChar).Value = strAction
                    .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                    .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                    .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                    If decTotal Is Nothing Then
                        .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        .Add("@Total", SqlDbType.Decimal).Value = decTotal
                    End If
                End With
                ' As with the other Update methods, the affected-row count is ignored, so an
                ' unknown ID changes nothing and raises no error.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Update: Error updating record in table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' This caller-connection partial update builds its SET list exactly as the self-contained
    ''' form, with the same '@' rule and the same need for fresh SqlParameter objects, but it runs
    ''' on the caller's open connection and leaves that connection open.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intSyncItemID As Integer, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )
        Dim alFields As New List(Of String)
        Dim strSQL As String

        Try
            ' check parameters ----------------------------------------------------------------------------------------
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A failed name check stops the method before any command is created, and the
                ' error is wrapped by the Catch below like any other.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' build the UPDATE SQL statement -------------------------------------------------------------------------
            strSQL = "UPDATE [MRS_SyncItem] SET " & String.Join(", ", alFields.ToArray) & " WHERE [SyncItemID] = @SyncItemID"
            ' if we do not need a transaction, execute the SQL ----------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' add the parameters -----------------------------------------------------------------------
                scCommand.Parameters.Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                ' The caller's parameters join this command's collection after @SyncItemID, so
                ' they cannot be reused in another call.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Update: Error updating record in table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' In this transaction form of the full update, the command is enlisted in stTransaction, so
    ''' the overwrite is kept only if the caller commits, and a rollback restores the previous
    ''' values. stTransaction must belong to scConnection.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intSyncItemID As Integer, _
        ByVal intSyncID As Integer, _
        ByVal strAction As String, _
        ByVal strInvoiceNumber As String, _
        ByVal strCompanyName As String, _
        ByVal strPONumber As String, _
        ByVal decTotal As Nullable(Of Decimal) _
    )
        Dim strSQL As String

        Try
            ' build the UPDATE SQL statement -------------------------------------------------------------------------
            strSQL = "UPDATE [MRS_SyncItem] SET " & _
                "[SyncID] = @SyncID, [Action] = @Action, [InvoiceNumber] = @InvoiceNumber, [CompanyName] = @CompanyName, [PONumber] = @PONumber, [Total] = @Total WHERE [SyncItemID] = @SyncItemID"
            ' if we need a transaction, execute the SQL with it -------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' add the parameters -----------------------------------------------------------------------
                With scCommand.Parameters
                    .Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                    .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Add("@Action", SqlDbType.VarChar).Value = strAction
                    .Add("@InvoiceNumber", SqlDbType.VarChar).Value = strInvoiceNumber
                    .Add("@CompanyName", SqlDbType.VarChar).Value = strCompanyName
                    .Add("@PONumber", SqlDbType.VarChar).Value = strPONumber
                    If decTotal Is Nothing Then
                        .Add("@Total", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        .Add("@Total", SqlDbType.Decimal).Value = decTotal
                    End If
                End With
                ' The row count is discarded here too; whether an update matched a row cannot be
                ' learned from this method.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' No rollback is attempted here, so after this exception it is up to the caller
            ' whether stTransaction is rolled back or continued.
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Update: Error updating record in table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' This transaction form of the partial update uses the same SET-list building and parameter
    ''' rules as the other ParamArray overloads, with the command enlisted in stTransaction, which
    ''' must belong to scConnection.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intSyncItemID As Integer, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )
        Dim alFields As New List(Of String)
        Dim strSQL As String

        Try
            ' check parameters ----------------------------------------------------------------------------------------
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, the parameters @CompanyName and @InvoiceNumber produce
                ' "[CompanyName] = @CompanyName, [InvoiceNumber] = @InvoiceNumber" after the join
                ' below.
                alFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' build the UPDATE SQL statement -------------------------------------------------------------------------
            strSQL = "UPDATE [MRS_SyncItem] SET " & String.Join(", ", alFields.ToArray) & " WHERE [SyncItemID] = @SyncItemID"
            ' if we need a transaction, execute the SQL with it -------------------------------------------------
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' add the parameters -----------------------------------------------------------------------
                scCommand.Parameters.Add("@SyncItemID", SqlDbType.Int).Value = intSyncItemID
                ' Here too the caller's SqlParameter instances become owned by this command's
                ' collection and cannot be passed to a second call.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' The wrapped exception reaches the caller with stTransaction still pending; deciding
            ' whether to roll it back is left to the caller.
            Throw New System.ApplicationException("clsDbMRS_SyncItem.Update: Error updating record in table ""MRS_SyncItem"": " & exp.Message, exp)
        End Try
    End Sub

#End Region

End Class
