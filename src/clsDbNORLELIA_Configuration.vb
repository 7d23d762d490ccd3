Partial Friend NotInheritable Class clsDbNORLELIA_Configuration

    ''' <summary>
    ''' Inserts one settings row on a connection opened and closed here. Each call adds a row, and
    ''' nothing here looks for an existing one, while GetDataRow reads back only the first. Every
    ''' Int16 argument maps to a SmallInt column, so its type already limits values to
    ''' -32768..32767.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal intRegisterID As Integer, _
        ByVal shtMOTS As Int16, _
        ByVal shtPCR As Int16, _
        ByVal shtAVS As Int16, _
        ByVal shtCV2 As Int16, _
        ByVal shtTouchScreen As Int16, _
        ByVal shtAPR As Int16, _
        ByVal shtMCR As Int16, _
        ByVal shtCCSCNP As Int16, _
        ByVal shtPrinter1 As Int16, _
        ByVal shtPrinter2 As Int16, _
        ByVal shtEComm As Int16)

        ' Everything from building the command to executing it sits inside this Try. A bad
        ' connection string or an unreachable server fails at cn.Open and reaches the caller as
        ' the same ApplicationException as a failed INSERT.
        Try

            ' The column list and the VALUES list must stay in the same order, because SQL Server
            ' pairs them by position, not by name.
            Const cSQL As String = _
                "INSERT INTO [NORLELIA_Configuration] " & _
                "([RegisterID], " & _
                "[MOTS], " & _
                "[PCR], " & _
                "[AVS], " & _
                "[CV2], " & _
                "[TouchScreen], " & _
                "[APR], " & _
                "[MCR], " & _
                "[CCSCNP], " & _
                "[Printer1], " & _
                "[Printer2], " & _
                "[EComm]) " & _
                "VALUES " & _
                "(@RegisterID, " & _
                "@MOTS, " & _
                "@PCR, " & _
                "@AVS, " & _
                "@CV2, " & _
                "@TouchScreen, " & _
                "@APR, " & _
                "@MCR, " & _
                "@CCSCNP, " & _
                "@Printer1, " & _
                "@Printer2, " & _
                "@EComm)"

            ' The connection is created and owned here, so each call opens its own connection. The
            ' Using block disposes it on every exit path, including when ExecuteNonQuery throws.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' Open must come before the command runs. SqlCommand does not open a connection
                ' for itself, and ExecuteNonQuery on a closed connection throws
                ' InvalidOperationException.
                cn.Open()
                ' The command is bound to the freshly opened cn, so this insert runs on its own
                ' and never joins a transaction the caller may hold elsewhere.
                Using cm As New SqlClient.SqlCommand(cSQL, cn)
                    ' The timeout is in seconds, shorter than the ADO.NET default of 30. A slow
                    ' server surfaces as a SqlException, which the handler below wraps.
                    cm.CommandTimeout = 15
                    ' RegisterID is the only Int parameter, so it takes the full Integer range,
                    ' while each of the other eleven is bounded by Int16 as the summary says.
                    cm.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    cm.Parameters.Add("@MOTS", SqlDbType.SmallInt).Value = shtMOTS
                    cm.Parameters.Add("@PCR", SqlDbType.SmallInt).Value = shtPCR
                    cm.Parameters.Add("@AVS", SqlDbType.SmallInt).Value = shtAVS
                    cm.Parameters.Add("@CV2", SqlDbType.SmallInt).Value = shtCV2
                    cm.Parameters.Add("@TouchScreen", SqlDbType.SmallInt).Value = shtTouchScreen
                    cm.Parameters.Add("@APR", SqlDbType.SmallInt).Value = shtAPR
                    cm.Parameters.Add("@MCR", SqlDbType.SmallInt).Value = shtMCR
                    cm.Parameters.Add("@CCSCNP", SqlDbType.SmallInt).Value = shtCCSCNP
                    cm.Parameters.Add("@Printer1", SqlDbType.SmallInt).Value = shtPrinter1
                    cm.Parameters.Add("@Printer2", SqlDbType.SmallInt).Value = shtPrinter2
                    cm.Parameters.Add("@EComm", SqlDbType.SmallInt).Value = shtEComm
                    ' The affected-row count that ExecuteNonQuery returns is ignored. Success is
                    ' signalled only by the absence of an exception, and any rejection of the row
                    ' by the server arrives as a SqlException caught below.
                    cm.ExecuteNonQuery()
                End Using
                ' Dispose at End Using would also close the connection. When an exception is
                ' thrown earlier, this line is skipped and Dispose does the closing.
                cn.Close()
            End Using

        Catch tx As Threading.ThreadAbortException
            ' Rethrown bare so a thread abort reaches callers as itself instead of being wrapped
            ' by the general handler below.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped with the method name prefixed to its message, and the
            ' original exception stays as InnerException.
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Insert: Error inserting record to table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the caller's connection, which must already be open and is neither opened nor closed
    ''' here. If that connection has a pending local transaction, SqlCommand refuses to run without
    ''' it, so use the overload that takes the transaction.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intRegisterID As Integer, _
        ByVal shtMOTS As Int16, _
        ByVal shtPCR As Int16, _
        ByVal shtAVS As Int16, _
        ByVal shtCV2 As Int16, _
        ByVal shtTouchScreen As Int16, _
        ByVal shtAPR As Int16, _
        ByVal shtMCR As Int16, _
        ByVal shtCCSCNP As Int16, _
        ByVal shtPrinter1 As Int16, _
        ByVal shtPrinter2 As Int16, _
        ByVal shtEComm As Int16)

        ' The connection is used but not checked. A Nothing or closed scConnection fails at
        ' ExecuteNonQuery with InvalidOperationException, which the handler below wraps like any
        ' other error.
        Try

            ' This is the same statement as in the other two Insert overloads, so a column change
            ' must be made in all three copies, keeping the column and VALUES lists aligned.
            Const cSQL As String = _
                "INSERT INTO [NORLELIA_Configuration] " & _
                "([RegisterID], " & _
                "[MOTS], " & _
                "[PCR], " & _
                "[AVS], " & _
                "[CV2], " & _
                "[TouchScreen], " & _
                "[APR], " & _
                "[MCR], " & _
                "[CCSCNP], " & _
                "[Printer1], " & _
                "[Printer2], " & _
                "[EComm]) " & _
                "VALUES " & _
                "(@RegisterID, " & _
                "@MOTS, " & _
                "@PCR, " & _
                "@AVS, " & _
                "@CV2, " & _
                "@TouchScreen, " & _
                "@APR, " & _
                "@MCR, " & _
                "@CCSCNP, " & _
                "@Printer1, " & _
                "@Printer2, " & _
                "@EComm)"

            ' Disposing the command at End Using leaves scConnection open. The caller keeps
            ' ownership and must close it.
            Using cm As New SqlClient.SqlCommand(cSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cm.Parameters.Add("@MOTS", SqlDbType.SmallInt).Value = shtMOTS
                cm.Parameters.Add("@PCR", SqlDbType.SmallInt).Value = shtPCR
                cm.Parameters.Add("@AVS", SqlDbType.SmallInt).Value = shtAVS
                cm.Parameters.Add("@CV2", SqlDbType.SmallInt).Value = shtCV2
                cm.Parameters.Add("@TouchScreen", SqlDbType.SmallInt).Value = shtTouchScreen
                cm.Parameters.Add("@APR", SqlDbType.SmallInt).Value = shtAPR
                cm.Parameters.Add("@MCR", SqlDbType.SmallInt).Value = shtMCR
                cm.Parameters.Add("@CCSCNP", SqlDbType.SmallInt).Value = shtCCSCNP
                cm.Parameters.Add("@Printer1", SqlDbType.SmallInt).Value = shtPrinter1
                cm.Parameters.Add("@Printer2", SqlDbType.SmallInt).Value = shtPrinter2
                cm.Parameters.Add("@EComm", SqlDbType.SmallInt).Value = shtEComm
                cm.ExecuteNonQuery()
            End Using

        Catch tx As Threading.ThreadAbortException
            ' A thread abort passes through unwrapped here too, so callers that catch
            ' ApplicationException never see it.
            Throw
        Catch ex As Exception
            ' The message text is identical in all three Insert overloads, so it does not say
            ' which overload failed. The stack trace of the inner exception shows that.
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Insert: Error inserting record to table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs inside the caller's transaction and leaves commit or rollback to the caller. The
    ''' transaction must belong to scConnection, or SqlCommand throws when executing.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intRegisterID As Integer, _
        ByVal shtMOTS As Int16, _
        ByVal shtPCR As Int16, _
        ByVal shtAVS As Int16, _
        ByVal shtCV2 As Int16, _
        ByVal shtTouchScreen As Int16, _
        ByVal shtAPR As Int16, _
        ByVal shtMCR As Int16, _
        ByVal shtCCSCNP As Int16, _
        ByVal shtPrinter1 As Int16, _
        ByVal shtPrinter2 As Int16, _
        ByVal shtEComm As Int16)

        ' Every failure inside, including a transaction that belongs to a different connection,
        ' comes back wrapped as ApplicationException.
        Try

            Const cSQL As String = _
                "INSERT INTO [NORLELIA_Configuration] " & _
                "([RegisterID], " & _
                "[MOTS], " & _
                "[PCR], " & _
                "[AVS], " & _
                "[CV2], " & _
                "[TouchScreen], " & _
                "[APR], " & _
                "[MCR], " & _
                "[CCSCNP], " & _
                "[Printer1], " & _
                "[Printer2], " & _
                "[EComm]) " & _
                "VALUES " & _
                "(@RegisterID, " & _
                "@MOTS, " & _
                "@PCR, " & _
                "@AVS, " & _
                "@CV2, " & _
                "@TouchScreen, " & _
                "@APR, " & _
                "@MCR, " & _
                "@CCSCNP, " & _
                "@Printer1, " & _
                "@Printer2, " & _
                "@EComm)"

            ' Passing Nothing for stTransaction makes this behave like the connection-only
            ' overload.
            Using cm As New SqlClient.SqlCommand(cSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cm.Parameters.Add("@MOTS", SqlDbType.SmallInt).Value = shtMOTS
                cm.Parameters.Add("@PCR", SqlDbType.SmallInt).Value = shtPCR
                cm.Parameters.Add("@AVS", SqlDbType.SmallInt).Value = shtAVS
                cm.Parameters.Add("@CV2", SqlDbType.SmallInt).Value = shtCV2
                cm.Parameters.Add("@TouchScreen", SqlDbType.SmallInt).Value = shtTouchScreen
                cm.Parameters.Add("@APR", SqlDbType.SmallInt).Value = shtAPR
                cm.Parameters.Add("@MCR", SqlDbType.SmallInt).Value = shtMCR
                cm.Parameters.Add("@CCSCNP", SqlDbType.SmallInt).Value = shtCCSCNP
                cm.Parameters.Add("@Printer1", SqlDbType.SmallInt).Value = shtPrinter1
                cm.Parameters.Add("@Printer2", SqlDbType.SmallInt).Value = shtPrinter2
                cm.Parameters.Add("@EComm", SqlDbType.SmallInt).Value = shtEComm
                ' The new row becomes permanent only when the caller commits stTransaction. A
                ' rollback discards it along with the rest of that transaction's work.
                cm.ExecuteNonQuery()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Nothing here rolls back stTransaction. After this exception the caller decides
            ' whether to roll back or carry on.
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Insert: Error inserting record to table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The UPDATE has no WHERE clause, so it rewrites every row in the table, RegisterID included.
    ''' On an empty table it affects zero rows and raises no error.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intRegisterID As Integer, _
        ByVal shtMOTS As Int16, _
        ByVal shtPCR As Int16, _
        ByVal shtAVS As Int16, _
        ByVal shtCV2 As Int16, _
        ByVal shtTouchScreen As Int16, _
        ByVal shtAPR As Int16, _
        ByVal shtMCR As Int16, _
        ByVal shtCCSCNP As Int16, _
        ByVal shtPrinter1 As Int16, _
        ByVal shtPrinter2 As Int16, _
        ByVal shtEComm As Int16)

        ' As in Insert, the connection setup below is inside the Try, so open failures and update
        ' failures surface as the same ApplicationException.
        Try

            ' Every column is assigned, so this overload cannot change a single value while
            ' keeping the others. The ParamArray overloads set only the columns named by their
            ' parameters.
            Const cSQL As String = _
                "UPDATE [NORLELIA_Configuration] SET " & _
                "[RegisterID] = @RegisterID, " & _
                "[MOTS] = @MOTS, " & _
                "[PCR] = @PCR, " & _
                "[AVS] = @AVS, " & _
                "[CV2] = @CV2, " & _
                "[TouchScreen] = @TouchScreen, " & _
                "[APR] = @APR, " & _
                "[MCR] = @MCR, " & _
                "[CCSCNP] = @CCSCNP, " & _
                "[Printer1] = @Printer1, " & _
                "[Printer2] = @Printer2, " & _
                "[EComm] = @EComm"

            ' A fresh connection is opened for each call, so this update never joins a caller's
            ' transaction. The scConnection and stTransaction overload covers that case.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(cSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    cm.Parameters.Add("@MOTS", SqlDbType.SmallInt).Value = shtMOTS
                    cm.Parameters.Add("@PCR", SqlDbType.SmallInt).Value = shtPCR
                    cm.Parameters.Add("@AVS", SqlDbType.SmallInt).Value = shtAVS
                    cm.Parameters.Add("@CV2", SqlDbType.SmallInt).Value = shtCV2
                    cm.Parameters.Add("@TouchScreen", SqlDbType.SmallInt).Value = shtTouchScreen
                    cm.Parameters.Add("@APR", SqlDbType.SmallInt).Value = shtAPR
                    cm.Parameters.Add("@MCR", SqlDbType.SmallInt).Value = shtMCR
                    cm.Parameters.Add("@CCSCNP", SqlDbType.SmallInt).Value = shtCCSCNP
                    cm.Parameters.Add("@Printer1", SqlDbType.SmallInt).Value = shtPrinter1
                    cm.Parameters.Add("@Printer2", SqlDbType.SmallInt).Value = shtPrinter2
                    cm.Parameters.Add("@EComm", SqlDbType.SmallInt).Value = shtEComm
                    ' The row count is discarded, so to the caller an empty table, where zero rows
                    ' change, looks the same as a successful update. For example, with three rows
                    ' in the table, all three end up holding these same twelve values.
                    cm.ExecuteNonQuery()
                End Using
                ' If an exception skips this line, Dispose closes the connection instead.
                cn.Close()
            End Using

        Catch tx As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in every method of this class.
            Throw
        Catch ex As Exception
            ' The message names Update but not which of the six Update overloads failed. The stack
            ' trace of InnerException shows that.
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Update: Error updating record in table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    Friend Shared Sub Update( _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Holds one "column = placeholder" entry per parameter, in the order the caller passed
        ' them.
        Dim slSet As New List(Of String)
        Dim strSQL As String

        Try
            ' Called with no arguments, aspParams is an empty array and the loop does nothing.
            ' Passing Nothing explicitly makes For Each throw NullReferenceException, which is
            ' wrapped below.
            For Each p As SqlClient.SqlParameter In aspParams
                ' The name is used twice, bracketed as the column and bare as the placeholder. A
                ' placeholder without @ is not a parameter, so the check stops the statement
                ' before it is built.
                If Not p.ParameterName.StartsWith("@") Then
                    ' This throw is inside the Try, so the general handler catches it and wraps it
                    ' again. The caller sees the Update error message, with this exception as
                    ' InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' TrimStart removes every leading @, so "@MOTS" gives "[MOTS] = @MOTS".
                slSet.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next

            ' With no parameters the statement ends at SET and the server rejects it, and the
            ' error comes back as ApplicationException.
            strSQL = "UPDATE [NORLELIA_Configuration] SET " & String.Join(", ", slSet.ToArray) & ""
            ' The connection is opened only after every name has been checked and the statement
            ' built, so a name without @ fails before any round trip to the server.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' A SqlParameter can belong to only one SqlParameterCollection. Passing the
                    ' same objects to another command afterwards throws, so callers need fresh
                    ' parameter objects for each call.
                    cm.Parameters.AddRange(aspParams)
                    ' No row count is returned, so callers cannot tell an empty table from a
                    ' successful update.
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Update: Error updating record in table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets all twelve columns in every row, as the first Update does, but on the caller's already
    ''' open connection, which stays open afterwards. If that connection has a pending local
    ''' transaction, SqlCommand refuses to run without it, so the transaction overload must be used
    ''' instead. A Nothing or closed connection fails at ExecuteNonQuery and is wrapped as
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intRegisterID As Integer, _
        ByVal shtMOTS As Int16, _
        ByVal shtPCR As Int16, _
        ByVal shtAVS As Int16, _
        ByVal shtCV2 As Int16, _
        ByVal shtTouchScreen As Int16, _
        ByVal shtAPR As Int16, _
        ByVal shtMCR As Int16, _
        ByVal shtCCSCNP As Int16, _
        ByVal shtPrinter1 As Int16, _
        ByVal shtPrinter2 As Int16, _
        ByVal shtEComm As Int16)

        Try

            ' This is the same SET list as the other fixed-list Update overloads, so a new column
            ' must be added to all three.
            Const cSQL As String = _
                "UPDATE [NORLELIA_Configuration] SET " & _
                "[RegisterID] = @RegisterID, " & _
                "[MOTS] = @MOTS, " & _
                "[PCR] = @PCR, " & _
                "[AVS] = @AVS, " & _
                "[CV2] = @CV2, " & _
                "[TouchScreen] = @TouchScreen, " & _
                "[APR] = @APR, " & _
                "[MCR] = @MCR, " & _
                "[CCSCNP] = @CCSCNP, " & _
                "[Printer1] = @Printer1, " & _
                "[Printer2] = @Printer2, " & _
                "[EComm] = @EComm"

            ' Disposing the command leaves scConnection open for the caller.
            Using cm As New SqlClient.SqlCommand(cSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cm.Parameters.Add("@MOTS", SqlDbType.SmallInt).Value = shtMOTS
                cm.Parameters.Add("@PCR", SqlDbType.SmallInt).Value = shtPCR
                cm.Parameters.Add("@AVS", SqlDbType.SmallInt).Value = shtAVS
                cm.Parameters.Add("@CV2", SqlDbType.SmallInt).Value = shtCV2
                cm.Parameters.Add("@TouchScreen", SqlDbType.SmallInt).Value = shtTouchScreen
                cm.Parameters.Add("@APR", SqlDbType.SmallInt).Value = shtAPR
                cm.Parameters.Add("@MCR", SqlDbType.SmallInt).Value = shtMCR
                cm.Parameters.Add("@CCSCNP", SqlDbType.SmallInt).Value = shtCCSCNP
                cm.Parameters.Add("@Printer1", SqlDbType.SmallInt).Value = shtPrinter1
                cm.Parameters.Add("@Printer2", SqlDbType.SmallInt).Value = shtPrinter2
                cm.Parameters.Add("@EComm", SqlDbType.SmallInt).Value = shtEComm
                cm.ExecuteNonQuery()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Update: Error updating record in table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds its statement the same way as the ParamArray overload, but runs it on the caller's
    ''' open connection, which is left open.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim slSet As New List(Of String)
        Dim strSQL As String

        Try
            ' This is the same name check and SET-list building as the connection-free ParamArray
            ' Update, so the three ParamArray copies must be kept in step.
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    ' Raised inside the Try, so it is wrapped a second time by the general handler
                    ' below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                slSet.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next

            strSQL = "UPDATE [NORLELIA_Configuration] SET " & String.Join(", ", slSet.ToArray) & ""
            ' Nothing checks scConnection's state. A closed connection throws at ExecuteNonQuery
            ' and is wrapped below.
            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                ' The parameters are added after the text is built, so each placeholder in strSQL
                ' has the parameter it names.
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Update: Error updating record in table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets all twelve columns in every row inside the caller's transaction on scConnection,
    ''' leaving commit or rollback to the caller. The transaction must belong to scConnection, or
    ''' execution throws. Until the caller commits, rolling back undoes the change.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intRegisterID As Integer, _
        ByVal shtMOTS As Int16, _
        ByVal shtPCR As Int16, _
        ByVal shtAVS As Int16, _
        ByVal shtCV2 As Int16, _
        ByVal shtTouchScreen As Int16, _
        ByVal shtAPR As Int16, _
        ByVal shtMCR As Int16, _
        ByVal shtCCSCNP As Int16, _
        ByVal shtPrinter1 As Int16, _
        ByVal shtPrinter2 As Int16, _
        ByVal shtEComm As Int16)

        Try

            ' Identical to the other fixed-list SET statements, so the lists must be changed
            ' together.
            Const cSQL As String = _
                "UPDATE [NORLELIA_Configuration] SET " & _
                "[RegisterID] = @RegisterID, " & _
                "[MOTS] = @MOTS, " & _
                "[PCR] = @PCR, " & _
                "[AVS] = @AVS, " & _
                "[CV2] = @CV2, " & _
                "[TouchScreen] = @TouchScreen, " & _
                "[APR] = @APR, " & _
                "[MCR] = @MCR, " & _
                "[CCSCNP] = @CCSCNP, " & _
                "[Printer1] = @Printer1, " & _
                "[Printer2] = @Printer2, " & _
                "[EComm] = @EComm"

            ' Passing Nothing for stTransaction behaves like the connection-only overload.
            Using cm As New SqlClient.SqlCommand(cSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cm.Parameters.Add("@MOTS", SqlDbType.SmallInt).Value = shtMOTS
                cm.Parameters.Add("@PCR", SqlDbType.SmallInt).Value = shtPCR
                cm.Parameters.Add("@AVS", SqlDbType.SmallInt).Value = shtAVS
                cm.Parameters.Add("@CV2", SqlDbType.SmallInt).Value = shtCV2
                cm.Parameters.Add("@TouchScreen", SqlDbType.SmallInt).Value = shtTouchScreen
                cm.Parameters.Add("@APR", SqlDbType.SmallInt).Value = shtAPR
                cm.Parameters.Add("@MCR", SqlDbType.SmallInt).Value = shtMCR
                cm.Parameters.Add("@CCSCNP", SqlDbType.SmallInt).Value = shtCCSCNP
                cm.Parameters.Add("@Printer1", SqlDbType.SmallInt).Value = shtPrinter1
                cm.Parameters.Add("@Printer2", SqlDbType.SmallInt).Value = shtPrinter2
                cm.Parameters.Add("@EComm", SqlDbType.SmallInt).Value = shtEComm
                ' The count of changed rows is discarded here as well.
                cm.ExecuteNonQuery()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Nothing here rolls back stTransaction. The caller decides after this exception.
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Update: Error updating record in table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds its statement the same way as the ParamArray overload, but runs it within the
    ''' caller's transaction on scConnection.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim slSet As New List(Of String)
        Dim strSQL As String

        Try
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' The same TrimStart mapping as the other ParamArray Update overloads: "@EComm"
                ' becomes "[EComm] = @EComm".
                slSet.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next

            strSQL = "UPDATE [NORLELIA_Configuration] SET " & String.Join(", ", slSet.ToArray) & ""
            ' Passing Nothing for stTransaction behaves like the connection-only ParamArray
            ' overload.
            Using cm As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrap leaves stTransaction open. Rollback remains the caller's job.
            Throw New ApplicationException( _
                "clsDbNORLELIA_Configuration.Update: Error updating record in table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first row of the table, or Nothing when the table is empty. There is no ORDER
    ''' BY, so when several rows exist the server decides which comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrNORLELIA_Configuration

        ' Starts as Nothing, so an empty table, where the If below is skipped, returns Nothing
        ' rather than throwing.
        Dim drNew As clsDrNORLELIA_Configuration = Nothing
        Dim strSQL As String

        Try
            ' Lists the same twelve columns that Insert and Update write. With default table
            ' mappings, Fill matches them to the typed table's columns by name.
            strSQL = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            ' Opens its own connection, so the read is independent of any connection or
            ' transaction the caller holds.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' cn is already open when Fill runs, and Fill closes only connections it
                    ' opened itself, so cn stays open until the Close and Dispose below.
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtNORLELIA_Configuration
                            ' Fill reads every row of the table, even though only the first is
                            ' returned.
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' The cast relies on clsDtNORLELIA_Configuration producing rows of
                                ' type clsDrNORLELIA_Configuration; rows of any other type would
                                ' throw InvalidCastException here.
                                drNew = CType(dt.Rows(0), clsDrNORLELIA_Configuration)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

        ' Reached only when no exception was thrown, so drNew is either the first row or Nothing.
        Return drNew

    End Function

    Friend Shared Function GetDataRow( _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNORLELIA_Configuration

        Dim drNew As clsDrNORLELIA_Configuration = Nothing
        ' Stays empty when aspParams is empty, which is what skips the WHERE clause below.
        Dim slWhere As New List(Of String)
        Dim strSQL As String

        Try
            strSQL = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    ' As in Update, this is raised inside the Try and wrapped again by the general
                    ' handler.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Trim removes @ from both ends, unlike TrimStart in Update, so a name ending in @
                ' yields a different column name here. A parameter whose Value is DBNull matches
                ' nothing, since = NULL is not true under default ANSI_NULLS.
                slWhere.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next

            If slWhere.Count > 0 Then
                ' Join is the Visual Basic runtime's string join. With a single condition no " AND
                ' " is inserted, giving, for example, " WHERE [MOTS] = @MOTS".
                strSQL &= " WHERE " & Join(slWhere.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' The parameters are added after the WHERE clause is built, so every
                    ' placeholder in strSQL has a matching parameter.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtNORLELIA_Configuration
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' This is the same cast as in the parameterless overload. With
                                ' several matches and no ORDER BY, the server's order decides
                                ' which row comes first.
                                drNew = CType(dt.Rows(0), clsDrNORLELIA_Configuration)
                            End If
                        End Using
                    End Using
                End Using
                ' If an exception skips this line, Dispose closes the connection.
                cn.Close()
            End Using

        Catch tx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

        ' Nothing when no row matched the conditions.
        Return drNew

    End Function

End Class
