' Writes rows of the AccountType table in SQL Server through parameterized INSERT and UPDATE
' statements, and keeps no state between calls. Each operation has three kinds of overload: one
' opens a fresh connection from Settings.RmsConnectionString and closes it, one runs on a
' connection the caller has already opened, and one also joins the caller's SqlTransaction.
' Inserts that let the database assign the key read it back with SELECT @@Identity on the same
' connection right after the INSERT, so those two commands must stay paired in that order. Updates
' either overwrite every column for one ID or build the SET clause from whatever SqlParameter
' objects the caller passes. Every failure except a thread abort is rethrown as an
' ApplicationException that names the method and keeps the original exception as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountType

#Region "Methods - Partial"

#Region "Insert Methods"

    ''' <summary>
    ''' Inserts one row, lets the database assign ID, and returns that new ID. It owns its
    ''' connection from open to close, so it cannot share a transaction with other work.
    ''' </summary>
    Friend Shared Function Insert(ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer) As Integer
        ' ID is left out of the column list so the table generates it. VALUES matches columns by
        ' position, so the nine columns and nine parameters must stay in the same order and count.
        Const cINSERT_STATEMENT As String = "INSERT INTO [AccountType] ([Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [Code], [HQID]) VALUES (@Description, @DateDueType, @GracePeriod, @MinimumFinanceCharge, @AnnualInterestRate, @ApplyFinanceChargesOnFinanceCharges, @MinimumPayment, @Code, @HQID)"

        Try
            ' The Using blocks dispose the command and the connection even when ExecuteNonQuery or
            ' ExecuteScalar throws, so no connection is left open on the error path.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(cINSERT_STATEMENT, scConnection)
                    ' Fifteen seconds, half of SqlCommand's default of 30. A slower statement
                    ' fails with a timeout, which the catch below wraps.
                    scCommand.CommandTimeout = 15
                    ' Values go separately from the SQL text, so quotes in the description cannot
                    ' change the statement. NVarChar without a size lets SqlClient size the
                    ' parameter from the string. A Nothing string is not sent as SQL NULL:
                    ' SqlClient treats a Nothing Value as an unsupplied parameter, so the INSERT
                    ' fails and the error is wrapped below.
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                    scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                    ' Money keeps four decimal places on the server, matching the Decimal
                    ' argument. AnnualInterestRate goes as Float to match the Double.
                    scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                    scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                    scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                    scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                    scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.ExecuteNonQuery()
                End Using
                ' @@Identity returns the last identity value produced in this session. It
                ' therefore runs on the same still-open connection straight after the INSERT. On a
                ' new connection it would be a new session and would return no value.
                Using lIdentityCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    lIdentityCommand.CommandTimeout = 15
                    ' ExecuteScalar returns the identity as a numeric value, and CInt narrows it
                    ' to Integer. If no identity was produced it returns DBNull, CInt throws, and
                    ' the caller gets the wrapped ApplicationException instead of an ID.
                    Insert = CInt(lIdentityCommand.ExecuteScalar)
                End Using
                ' Reached only on success. Disposal at End Using closes the connection when an
                ' earlier step throws.
                scConnection.Close()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown as itself, so an aborted thread is not reported
            ' as a database error by the wrapper below.
            Throw
        Catch ex As Exception
            ' Prefixes the method and table names and keeps ex as InnerException. Callers catch
            ' one exception type, while the SqlException details stay reachable.
            Throw New ApplicationException("clsDbAccountType.Insert: Error inserting record to table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a row with a key chosen by the caller, so nothing is read back. A duplicate or
    ''' otherwise rejected ID comes back as the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer)
        ' The same statement as the identity-assigning insert with the ID column placed first, so
        ' VALUES has ten entries in matching order.
        Const cINSERT_STATEMENT As String = "INSERT INTO [AccountType] ([ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [Code], [HQID]) VALUES (@ID, @Description, @DateDueType, @GracePeriod, @MinimumFinanceCharge, @AnnualInterestRate, @ApplyFinanceChargesOnFinanceCharges, @MinimumPayment, @Code, @HQID)"

        Try
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(cINSERT_STATEMENT, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                    scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                    scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                    scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                    scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                    scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                    scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Insert: Error inserting record to table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The same insert and identity read as the self-connecting version, but on the caller's
    ''' connection, which must already be open. The method neither opens nor closes it, so the
    ''' caller controls its lifetime.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer) As Integer
        Const cINSERT_STATEMENT As String = "INSERT INTO [AccountType] ([Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [Code], [HQID]) VALUES (@Description, @DateDueType, @GracePeriod, @MinimumFinanceCharge, @AnnualInterestRate, @ApplyFinanceChargesOnFinanceCharges, @MinimumPayment, @Code, @HQID)"

        Try
            Using scCommand As New SqlCommand(cINSERT_STATEMENT, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' Runs without a transaction. If the passed connection has a pending local
                ' transaction, SqlClient refuses the command, and the transaction overload must be
                ' used instead.
                scCommand.ExecuteNonQuery()
            End Using
            ' Both commands use the one passed connection because @@Identity is tracked per
            ' session.
            Using lIdentityCommand As New SqlCommand("SELECT @@Identity", scConnection)
                lIdentityCommand.CommandTimeout = 15
                Insert = CInt(lIdentityCommand.ExecuteScalar)
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Insert: Error inserting record to table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a caller-chosen key on the caller's open connection. Like the other explicit-ID
    ''' insert, it returns nothing and leaves the connection open.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer)
        Const cINSERT_STATEMENT As String = "INSERT INTO [AccountType] ([ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [Code], [HQID]) VALUES (@ID, @Description, @DateDueType, @GracePeriod, @MinimumFinanceCharge, @AnnualInterestRate, @ApplyFinanceChargesOnFinanceCharges, @MinimumPayment, @Code, @HQID)"

        Try
            Using scCommand As New SqlCommand(cINSERT_STATEMENT, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.ExecuteNonQuery()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Insert: Error inserting record to table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The identity-assigning insert, run inside the caller's transaction on the caller's open
    ''' connection. The row is committed or rolled back together with the rest of the caller's work.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer) As Integer
        Const cINSERT_STATEMENT As String = "INSERT INTO [AccountType] ([Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [Code], [HQID]) VALUES (@Description, @DateDueType, @GracePeriod, @MinimumFinanceCharge, @AnnualInterestRate, @ApplyFinanceChargesOnFinanceCharges, @MinimumPayment, @Code, @HQID)"

        Try
            ' Passing stTransaction is required. SqlClient will not run a command on a connection
            ' with a pending local transaction unless the command is given that transaction.
            Using scCommand As New SqlCommand(cINSERT_STATEMENT, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.ExecuteNonQuery()
            End Using
            ' The identity query joins the same transaction, both because of that rule and because
            ' it must run in the same session as the INSERT.
            Using lIdentityCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                lIdentityCommand.CommandTimeout = 15
                ' If this step throws, the INSERT has already run inside the transaction. The
                ' wrapped exception goes to the caller, who decides whether to roll back.
                Insert = CInt(lIdentityCommand.ExecuteScalar)
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Insert: Error inserting record to table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Explicit-ID insert inside the caller's transaction. Nothing is committed here, so the row
    ''' persists only if the caller commits.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer)
        Const cINSERT_STATEMENT As String = "INSERT INTO [AccountType] ([ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [Code], [HQID]) VALUES (@ID, @Description, @DateDueType, @GracePeriod, @MinimumFinanceCharge, @AnnualInterestRate, @ApplyFinanceChargesOnFinanceCharges, @MinimumPayment, @Code, @HQID)"

        Try
            Using scCommand As New SqlCommand(cINSERT_STATEMENT, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' No identity read follows, because the key came from the caller.
                scCommand.ExecuteNonQuery()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Insert: Error inserting record to table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Update Methods"

    ''' <summary>
    ''' Overwrites all nine data columns of the row whose ID matches, opening and closing its own
    ''' connection. Columns the caller does not mean to change must be passed with their current
    ''' values, or they are overwritten.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer)
        Const cUPDATE_STATEMENT As String = "UPDATE [AccountType] SET [Description] = @Description, [DateDueType] = @DateDueType, [GracePeriod] = @GracePeriod, [MinimumFinanceCharge] = @MinimumFinanceCharge, [AnnualInterestRate] = @AnnualInterestRate, [ApplyFinanceChargesOnFinanceCharges] = @ApplyFinanceChargesOnFinanceCharges, [MinimumPayment] = @MinimumPayment, [Code] = @Code, [HQID] = @HQID WHERE [ID] = @ID"

        Try
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(cUPDATE_STATEMENT, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                    scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                    scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                    scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                    scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                    scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                    scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' The affected-row count is discarded. An ID that matches no row finishes
                    ' without error and changes nothing.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Update: Error updating record in table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates only the columns named by the given parameters. Each parameter name minus its
    ''' leading @ is used as the column name, so names must match AccountType columns exactly.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        Dim lstUpdates As New List(Of String)
        Dim strUpdateStatement As String

        Try
            For Each spParam As SqlParameter In aspParams
                ' Checked before any connection is opened. Because the throw is inside Try, the
                ' caller receives it wrapped with the Update prefix.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For example, a parameter named @GracePeriod yields "[GracePeriod] =
                ' @GracePeriod". TrimStart removes every leading @, not just one.
                lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With @Description and @GracePeriod the result is "UPDATE [AccountType] SET
            ' [Description] = @Description, [GracePeriod] = @GracePeriod WHERE [ID] = @ID". With
            ' no parameters the SET clause is empty, the SQL is invalid, and the server error
            ' comes back wrapped.
            strUpdateStatement = "UPDATE [AccountType] SET " & String.Join(", ", lstUpdates.ToArray) & " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strUpdateStatement, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The method adds @ID itself, so a caller parameter also named @ID collides
                    ' with it rather than changing the key.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's own SqlParameter objects are added here. A SqlParameter can
                    ' belong to only one parameter collection, so each call needs fresh parameter
                    ' objects, not ones already added to another command.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Update: Error updating record in table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update on the caller's open connection with no transaction, so that connection must
    ''' not have a pending transaction. The connection is left open afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strDescription As String, ByVal intDateDueType As Integer, ByVal intGracePeriod As Integer, ByVal decMinimumFinanceCharge As Decimal, ByVal dblAnnualInterestRate As Double, ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, ByVal decMinimumPayment As Decimal, ByVal strCode As String, ByVal intHQID As Integer)
        Const cUPDATE_STATEMENT As String = "UPDATE [AccountType] SET [Description] = @Description, [DateDueType] = @DateDueType, [GracePeriod] = @GracePeriod, [MinimumFinanceCharge] = @MinimumFinanceCharge, [AnnualInterestRate] = @AnnualInterestRate, [ApplyFinanceChargesOnFinanceCharges] = @ApplyFinanceChargesOnFinanceCharges, [MinimumPayment] = @MinimumPayment, [Code] = @Code, [HQID] = @HQID WHERE [ID] = @ID"

        Try
            Using scCommand As New SqlCommand(cUPDATE_STATEMENT, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
                scCommand.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
                scCommand.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
                scCommand.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
                scCommand.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
                scCommand.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' As in the self-connecting version, matching zero rows is not an error.
                scCommand.ExecuteNonQuery()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Update: Error updating record in table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dynamic-column update on the caller's open connection. The SET clause is built the same way,
    ''' with the same rules for parameter names, empty lists and reuse of parameter objects.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        Dim lstUpdates As New List(Of String)
        Dim strUpdateStatement As String

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Same example as before: @Code alone gives "UPDATE [AccountType] SET [Code] = @Code
            ' WHERE [ID] = @ID".
            strUpdateStatement = "UPDATE [AccountType] SET " & String.Join(", ", lstUpdates.ToArray) & " WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strUpdateStatement, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                ' Runs as a single UPDATE statement, so it either applies to the matched row or
                ' fails as a whole. There is nothing to roll back here.
                scCommand.ExecuteNonQuery()
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The same wrapping as the other updates, so callers of every Update overload see the
            ' same exception type and message prefix.
            Throw New ApplicationException("clsDbAccountType.Update: Error updating record in table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#End Region

End Class
