' Writes and reads rows of the Cashier table through parameterized SQL Server commands. Insert and
' the full-row updates bind every column value to a typed parameter. The ParamArray updates
' instead build their SET list from the names of caller-supplied parameters, so only those columns
' change. Every update matches the row by ID and comes in three connection forms: one opens its
' own connection from Settings.RmsConnectionString, one uses a caller's open connection, and one
' also enlists in the caller's transaction, which Insert requires as well. Every method rewraps
' failures as ApplicationException carrying the method name and the inner exception, but lets
' ThreadAbortException pass through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCashier
#Region "Insert Method"

    ''' <summary>Insert a record to the "Cashier" table.</summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal strPassword As String, _
        ByVal decFloorLimit As Decimal, _
        ByVal decReturnLimit As Decimal, _
        ByVal shtCashDrawerNumber As Short, _
        ByVal shtSecurityLevel As Short, _
        ByVal intPrivileges As Integer, _
        ByVal strEmailAddress As String, _
        ByVal intFailedLogonAttempts As Integer, _
        ByVal decMaxOverShortAmount As Decimal, _
        ByVal dblMaxOverShortPercent As Double, _
        ByVal intOverShortLimitType As Integer, _
        ByVal strTelephone As String, _
        ByVal dtPasswordChangedDate As Date?, _
        ByVal blnPasswordResetFlag As Boolean, _
        ByVal blnInactive As Boolean, _
        ByVal intPOSTaskpad As Integer)
        'Insert record.
        Try
            ' The column list and the VALUES list must stay in the same order. They name every
            ' column that GetDataRow selects except DBTimeStamp, and ID is supplied by the caller
            ' rather than generated by this statement.
            Dim strSQL As String = "INSERT INTO " & _
             "[Cashier] ([HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad]) VALUES (@HQID, @LastUpdated, @Number, @StoreID, @ID, @Name, @Password, @FloorLimit, @ReturnLimit, @CashDrawerNumber, @SecurityLevel, @Privileges, @EmailAddress, @FailedLogonAttempts, @MaxOverShortAmount, @MaxOverShortPercent, @OverShortLimitType, @Telephone, @PasswordChangedDate, @PasswordResetFlag, @Inactive, @POSTaskpad)"
            ' The command runs on the caller's connection and transaction, so the connection must
            ' already be open and the caller decides whether the insert commits or rolls back;
            ' nothing here opens, closes or commits.
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen seconds is half the ADO.NET default of 30; a slower server raises a
                ' timeout that the general Catch below rewraps.
                cmdTemp.CommandTimeout = 15
                ' Each parameter is typed explicitly so SqlClient does not infer the type from the
                ' value. The names must match the @ placeholders in strSQL exactly, because
                ' SqlClient binds parameters by name, not by position.
                cmdTemp.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdTemp.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                ' Number and Name go in as NVarChar with no size given, so SqlClient sizes each
                ' parameter from its value.
                cmdTemp.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                cmdTemp.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdTemp.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                ' Only Password and PasswordChangedDate are translated to DBNull when absent; the
                ' other string arguments are bound as passed. So a Nothing password stores NULL,
                ' while an empty string stores an empty value.
                If strPassword Is Nothing Then
                    cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                End If
                ' Decimal amounts map to Money, Short values to SmallInt and the Double percentage
                ' to Float, matching the .NET types of the arguments.
                cmdTemp.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                cmdTemp.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                cmdTemp.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                cmdTemp.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                cmdTemp.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                cmdTemp.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmdTemp.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                cmdTemp.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                cmdTemp.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                cmdTemp.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                cmdTemp.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                ' A Date? without a value becomes NULL; otherwise the boxed Date is bound, so a
                ' caller clears the column by passing Nothing.
                If Not dtPasswordChangedDate.HasValue Then
                    cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                End If
                ' Booleans map to Bit, so True stores 1 and False stores 0.
                cmdTemp.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                cmdTemp.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                cmdTemp.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad
                ' The affected-row count is discarded; a key violation or other server error
                ' surfaces as SqlException and is rewrapped below.
                cmdTemp.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            ' The inner exception is kept so callers can still reach the SqlException. The
            ' ThreadAbortException Catch above must stay first, since VB takes the first matching
            ' Catch and this one would otherwise wrap the abort.
            Throw New ApplicationException("clsDbCashier.Insert: Error inserting record to table ""Cashier"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Update Method"

    ''' <summary>Update a record in the "Cashier" table.</summary>
    Friend Shared Sub Update( _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal strPassword As String, _
        ByVal decFloorLimit As Decimal, _
        ByVal decReturnLimit As Decimal, _
        ByVal shtCashDrawerNumber As Short, _
        ByVal shtSecurityLevel As Short, _
        ByVal intPrivileges As Integer, _
        ByVal strEmailAddress As String, _
        ByVal intFailedLogonAttempts As Integer, _
        ByVal decMaxOverShortAmount As Decimal, _
        ByVal dblMaxOverShortPercent As Double, _
        ByVal intOverShortLimitType As Integer, _
        ByVal strTelephone As String, _
        ByVal dtPasswordChangedDate As Date?, _
        ByVal blnPasswordResetFlag As Boolean, _
        ByVal blnInactive As Boolean, _
        ByVal intPOSTaskpad As Integer)
        'Update record.
        Try
            ' ID appears only in the WHERE clause, so this overwrites every other column of the
            ' row whose ID equals intID. If no row has that ID, nothing changes and no error is
            ' raised, because the row count from ExecuteNonQuery is ignored.
            Dim strSQL As String = "UPDATE [Cashier] SET " & _
             "[HQID] = @HQID, [LastUpdated] = @LastUpdated, [Number] = @Number, [StoreID] = @StoreID, [Name] = @Name, [Password] = @Password, [FloorLimit] = @FloorLimit, [ReturnLimit] = @ReturnLimit, [CashDrawerNumber] = @CashDrawerNumber, [SecurityLevel] = @SecurityLevel, [Privileges] = @Privileges, [EmailAddress] = @EmailAddress, [FailedLogonAttempts] = @FailedLogonAttempts, [MaxOverShortAmount] = @MaxOverShortAmount, [MaxOverShortPercent] = @MaxOverShortPercent, [OverShortLimitType] = @OverShortLimitType, [Telephone] = @Telephone, [PasswordChangedDate] = @PasswordChangedDate, [PasswordResetFlag] = @PasswordResetFlag, [Inactive] = @Inactive, [POSTaskpad] = @POSTaskpad" & _
             " WHERE [ID] = @ID"
            ' This overload owns its connection: it opens a new one from
            ' Settings.RmsConnectionString for the single statement, so the update commits on its
            ' own and cannot join a caller's transaction.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdTemp As New SqlCommand(strSQL, scConnection)
                    cmdTemp.CommandTimeout = 15
                    ' @ID is added before the others although it comes last in the SQL; the order
                    ' does not matter because parameters bind by name.
                    cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdTemp.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cmdTemp.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdTemp.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    cmdTemp.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdTemp.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    ' Same NULL handling as Insert: a Nothing password clears the column.
                    If strPassword Is Nothing Then
                        cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                    End If
                    cmdTemp.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                    cmdTemp.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                    cmdTemp.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                    cmdTemp.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                    cmdTemp.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    cmdTemp.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cmdTemp.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                    cmdTemp.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                    cmdTemp.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                    cmdTemp.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                    cmdTemp.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                    ' Passing Nothing here resets PasswordChangedDate to NULL on an update rather
                    ' than leaving the stored date unchanged.
                    If Not dtPasswordChangedDate.HasValue Then
                        cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                    End If
                    cmdTemp.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                    cmdTemp.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                    cmdTemp.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad
                    cmdTemp.ExecuteNonQuery()
                End Using
                ' Closing here returns the connection to the pool on success; if an exception is
                ' thrown, the Using block still disposes, and so closes, it.
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            ' Every Update overload uses this same message text, so the message alone does not
            ' tell which overload failed; the inner exception and stack trace do.
            Throw New ApplicationException("clsDbCashier.Update: Error updating record in table ""Cashier"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the "Cashier" table.</summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        ' Collects one "[Column] = @Column" fragment per supplied parameter, in argument order.
        Dim lstColumns As New List(Of String)
        'Update record.
        Try
            'Build column update strings.
            For Each spCurrent As SqlParameter In aspParams
                ' The column name is derived from the parameter name, so each name must begin with
                ' @. This throw sits inside the Try, so the caller actually receives an
                ' ApplicationException whose message starts with the Update prefix and whose inner
                ' exception holds this text.
                If Not spCurrent.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                ' For a parameter named "@Inactive" this adds "[Inactive] = @Inactive", so
                ' parameter names must equal column names. TrimStart removes every leading @, not
                ' just one.
                lstColumns.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)
            Next
            ' Example: parameters @Name and @Inactive give "UPDATE [Cashier] SET [Name] = @Name,
            ' [Inactive] = @Inactive WHERE [ID] = @ID". With no parameters the SET list is empty,
            ' the server rejects the statement, and the failure comes back wrapped by the Catch
            ' below.
            Dim strSQL As String = "UPDATE [Cashier] SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [ID] = @ID"
            ' Like the full-row overload without a connection argument, this one opens and owns a
            ' short-lived connection, so the change commits independently.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdTemp As New SqlCommand(strSQL, scConnection)
                    cmdTemp.CommandTimeout = 15
                    ' The key comes from intID, so callers pass only the columns they want
                    ' changed.
                    cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached to this command as they are,
                    ' so their SqlDbType, size and value decide how each column is written; a
                    ' value of Nothing is not converted to DBNull here.
                    cmdTemp.Parameters.AddRange(aspParams)
                    cmdTemp.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            ' Errors from building the SQL and from executing it both arrive here and get the same
            ' prefix.
            Throw New ApplicationException("clsDbCashier.Update: Error updating record in table ""Cashier"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the "Cashier" table.</summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal strPassword As String, _
        ByVal decFloorLimit As Decimal, _
        ByVal decReturnLimit As Decimal, _
        ByVal shtCashDrawerNumber As Short, _
        ByVal shtSecurityLevel As Short, _
        ByVal intPrivileges As Integer, _
        ByVal strEmailAddress As String, _
        ByVal intFailedLogonAttempts As Integer, _
        ByVal decMaxOverShortAmount As Decimal, _
        ByVal dblMaxOverShortPercent As Double, _
        ByVal intOverShortLimitType As Integer, _
        ByVal strTelephone As String, _
        ByVal dtPasswordChangedDate As Date?, _
        ByVal blnPasswordResetFlag As Boolean, _
        ByVal blnInactive As Boolean, _
        ByVal intPOSTaskpad As Integer)
        'Update record.
        Try
            ' The statement is identical to the self-connecting full-row overload; only the source
            ' of the connection differs.
            Dim strSQL As String = "UPDATE [Cashier] SET " & _
             "[HQID] = @HQID, [LastUpdated] = @LastUpdated, [Number] = @Number, [StoreID] = @StoreID, [Name] = @Name, [Password] = @Password, [FloorLimit] = @FloorLimit, [ReturnLimit] = @ReturnLimit, [CashDrawerNumber] = @CashDrawerNumber, [SecurityLevel] = @SecurityLevel, [Privileges] = @Privileges, [EmailAddress] = @EmailAddress, [FailedLogonAttempts] = @FailedLogonAttempts, [MaxOverShortAmount] = @MaxOverShortAmount, [MaxOverShortPercent] = @MaxOverShortPercent, [OverShortLimitType] = @OverShortLimitType, [Telephone] = @Telephone, [PasswordChangedDate] = @PasswordChangedDate, [PasswordResetFlag] = @PasswordResetFlag, [Inactive] = @Inactive, [POSTaskpad] = @POSTaskpad" & _
             " WHERE [ID] = @ID"
            ' Uses the caller's connection, which must be open, and sets no transaction. If that
            ' connection has a pending local transaction, SqlClient refuses to run a command
            ' without it, so such callers need the transaction overload.
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdTemp.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdTemp.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdTemp.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                cmdTemp.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdTemp.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                If strPassword Is Nothing Then
                    cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                End If
                cmdTemp.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                cmdTemp.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                cmdTemp.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                cmdTemp.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                cmdTemp.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                cmdTemp.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmdTemp.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                cmdTemp.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                cmdTemp.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                cmdTemp.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                cmdTemp.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                If Not dtPasswordChangedDate.HasValue Then
                    cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                End If
                cmdTemp.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                cmdTemp.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                cmdTemp.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad
                ' The connection is left open, since the caller owns its lifetime.
                cmdTemp.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.Update: Error updating record in table ""Cashier"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the "Cashier" table.</summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        ' Builds the SET list the same way as the self-connecting ParamArray overload; only the
        ' connection handling differs.
        Dim lstColumns As New List(Of String)
        'Update record.
        Try
            'Build column update strings.
            For Each spCurrent As SqlParameter In aspParams
                If Not spCurrent.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                lstColumns.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [Cashier] SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [ID] = @ID"
            ' Runs on the caller's open connection without a transaction and does not close it
            ' afterwards.
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdTemp.Parameters.AddRange(aspParams)
                cmdTemp.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.Update: Error updating record in table ""Cashier"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the "Cashier" table.</summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal strPassword As String, _
        ByVal decFloorLimit As Decimal, _
        ByVal decReturnLimit As Decimal, _
        ByVal shtCashDrawerNumber As Short, _
        ByVal shtSecurityLevel As Short, _
        ByVal intPrivileges As Integer, _
        ByVal strEmailAddress As String, _
        ByVal intFailedLogonAttempts As Integer, _
        ByVal decMaxOverShortAmount As Decimal, _
        ByVal dblMaxOverShortPercent As Double, _
        ByVal intOverShortLimitType As Integer, _
        ByVal strTelephone As String, _
        ByVal dtPasswordChangedDate As Date?, _
        ByVal blnPasswordResetFlag As Boolean, _
        ByVal blnInactive As Boolean, _
        ByVal intPOSTaskpad As Integer)
        'Update record.
        Try
            ' This full-row update is enlisted in the caller's transaction. It becomes permanent
            ' only when the caller commits, and a rollback undoes it together with other work on
            ' the same transaction, such as an Insert.
            Dim strSQL As String = "UPDATE [Cashier] SET " & _
             "[HQID] = @HQID, [LastUpdated] = @LastUpdated, [Number] = @Number, [StoreID] = @StoreID, [Name] = @Name, [Password] = @Password, [FloorLimit] = @FloorLimit, [ReturnLimit] = @ReturnLimit, [CashDrawerNumber] = @CashDrawerNumber, [SecurityLevel] = @SecurityLevel, [Privileges] = @Privileges, [EmailAddress] = @EmailAddress, [FailedLogonAttempts] = @FailedLogonAttempts, [MaxOverShortAmount] = @MaxOverShortAmount, [MaxOverShortPercent] = @MaxOverShortPercent, [OverShortLimitType] = @OverShortLimitType, [Telephone] = @Telephone, [PasswordChangedDate] = @PasswordChangedDate, [PasswordResetFlag] = @PasswordResetFlag, [Inactive] = @Inactive, [POSTaskpad] = @POSTaskpad" & _
             " WHERE [ID] = @ID"
            ' Passing stTransaction here is what enlists the command; the transaction must belong
            ' to scConnection, or SqlClient rejects the command at execution.
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdTemp.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdTemp.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdTemp.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                cmdTemp.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdTemp.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                If strPassword Is Nothing Then
                    cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdTemp.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                End If
                cmdTemp.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                cmdTemp.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                cmdTemp.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                cmdTemp.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                cmdTemp.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                cmdTemp.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmdTemp.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                cmdTemp.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                cmdTemp.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                cmdTemp.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                cmdTemp.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                If Not dtPasswordChangedDate.HasValue Then
                    cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdTemp.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                End If
                cmdTemp.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                cmdTemp.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                cmdTemp.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad
                cmdTemp.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.Update: Error updating record in table ""Cashier"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the "Cashier" table.</summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        ' Partial update inside the caller's transaction: the column list comes from the parameter
        ' names, the connection and transaction from the caller.
        Dim lstColumns As New List(Of String)
        'Update record.
        Try
            'Build column update strings.
            For Each spCurrent As SqlParameter In aspParams
                ' A name without @ stops the method before any SQL is sent. Because the Catch only
                ' rethrows, the caller's transaction stays open and the caller decides whether to
                ' roll back.
                If Not spCurrent.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                lstColumns.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [Cashier] SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [ID] = @ID"
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdTemp.Parameters.AddRange(aspParams)
                ' Nothing is committed here, and the row count is discarded as in the other
                ' overloads.
                cmdTemp.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.Update: Error updating record in table ""Cashier"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "GetDataRow Method"

    ''' <summary>Retrieve a record from the "Cashier" table.</summary>
    Friend Shared Function GetDataRow() As clsDrCashier
        ' Stays Nothing when the table has no rows, and that is what callers get back in that
        ' case.
        Dim drReturn As clsDrCashier = Nothing
        'Retrieve data.
        Try
            ' There is no WHERE or ORDER BY, so the statement reads the whole table and the row
            ' kept below is whichever one the server delivers first. DBTimeStamp is read here
            ' although no insert or update in this class writes it.
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdTemp As New SqlCommand(strSQL, scConnection)
                    cmdTemp.CommandTimeout = 15
                    ' Fill finds the connection already open and leaves it open, so the explicit
                    ' Close below still applies.
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        ' A clsDbCashier.clsDtCashier table receives the rows so they can be read
                        ' back as clsDrCashier.
                        Using dtTemp As New clsDbCashier.clsDtCashier
                            daTemp.Fill(dtTemp)
                            ' Only the first row is kept. DirectCast throws InvalidCastException
                            ' unless the table created its rows as clsDrCashier, and that error
                            ' would be rewrapped below.
                            If dtTemp.Rows.Count > 0 Then drReturn = DirectCast(dtTemp.Rows(0), clsDrCashier)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            'Do nothing.
            Throw
        Catch ex As Exception
            ' A failed query or cast reaches the caller as ApplicationException; an empty table is
            ' not an error and yields Nothing.
            Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

#End Region

End Class
