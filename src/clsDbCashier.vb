' Writes one row to the Cashier table on each call, passing every column value as a typed
' SqlClient parameter instead of building it into the SQL text. The Insert overloads differ in two
' ways. Some open their own connection from Settings.RmsConnectionString, while others run on a
' connection the caller supplies, in one case inside the caller's transaction. Some let the
' database assign the row ID and read it back with SELECT @@Identity, while others take the ID
' from the caller and return nothing. Each overload turns any failure other than a thread abort
' into an ApplicationException that keeps the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbCashier

#Region " Insert Methods "

    'Insert
    Friend Shared Function Insert(ByVal intHQID As Integer, ByVal dtLastUpdated As DateTime, ByVal strNumber As String, ByVal intStoreID As Integer, ByVal strName As String, ByVal strPassword As String, ByVal decFloorLimit As Decimal, ByVal decReturnLimit As Decimal, ByVal shtCashDrawerNumber As Short, ByVal shtSecurityLevel As Short, ByVal intPrivileges As Integer, ByVal strEmailAddress As String, ByVal intFailedLogonAttempts As Integer, ByVal decMaxOverShortAmount As Decimal, ByVal dblMaxOverShortPercent As Double, ByVal intOverShortLimitType As Integer, ByVal strTelephone As String, ByVal dtPasswordChangedDate As Nullable(Of DateTime), ByVal blnPasswordResetFlag As Boolean, ByVal blnInactive As Boolean, ByVal intPOSTaskpad As Integer) As Integer

        ' Inserts every Cashier column except ID and returns the ID the database generated. It
        ' opens and closes its own connection, so it needs nothing from the caller beyond the
        ' argument values.
        Const cstrSQL As String = "INSERT INTO [Cashier] ([HQID], [LastUpdated], [Number], [StoreID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad]) VALUES (@HQID, @LastUpdated, @Number, @StoreID, @Name, @Password, @FloorLimit, @ReturnLimit, @CashDrawerNumber, @SecurityLevel, @Privileges, @EmailAddress, @FailedLogonAttempts, @MaxOverShortAmount, @MaxOverShortPercent, @OverShortLimitType, @Telephone, @PasswordChangedDate, @PasswordResetFlag, @Inactive, @POSTaskpad)"

        Try

            ' A new connection is built from Settings.RmsConnectionString on each call. The Using
            ' block disposes it, which also closes it, even when an exception skips the explicit
            ' Close below.
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdDb As New SqlCommand(cstrSQL, cnDb)
                    ' Fifteen seconds, half the SqlCommand default of 30, limits how long a
                    ' blocked insert can hold the caller. After that it fails with a timeout,
                    ' which is wrapped like any other error.
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' SqlDbType.DateTime covers a narrower range than .NET DateTime, so an
                    ' uninitialised DateTime.MinValue is rejected by SqlClient rather than stored.
                    cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' No size is given for the NVarChar parameters, so SqlClient sizes each one
                    ' from the string passed. Whether a long value fits is decided by the column
                    ' definition on the server.
                    cmdDb.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdDb.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    ' Only Password and PasswordChangedDate are mapped to SQL NULL. A Nothing
                    ' password becomes DBNull.Value. Nothing in Number, Name, EmailAddress or
                    ' Telephone leaves the parameter value null, which SqlClient treats as a
                    ' parameter that was not supplied, so the insert fails.
                    If strPassword Is Nothing Then cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value Else cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                    ' Decimal limits are sent as SqlDbType.Money, which stores four decimal
                    ' places; a floor limit of 250.5 is stored as 250.5000.
                    cmdDb.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                    cmdDb.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                    ' Short maps directly onto SmallInt, so any Short value fits the parameter
                    ' without conversion.
                    cmdDb.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                    cmdDb.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                    cmdDb.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cmdDb.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                    cmdDb.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                    ' The percentage is a Double sent as Float, so it keeps binary floating-point
                    ' precision rather than the fixed four places of the Money columns.
                    cmdDb.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                    cmdDb.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                    cmdDb.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                    ' A Nullable with no value is written as DBNull.Value. When it has a value,
                    ' boxing it into Value yields the plain DateTime.
                    If Not dtPasswordChangedDate.HasValue Then cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value Else cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                    ' Booleans go in as Bit, with True stored as 1 and False as 0.
                    cmdDb.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                    cmdDb.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                    cmdDb.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                    ' The insert must finish on this open connection before the identity read
                    ' below, because that read only sees values generated earlier in the same
                    ' session.
                    cmdDb.ExecuteNonQuery()

                End Using

                ' @@Identity holds the last identity value generated in this connection's session,
                ' so it is read on cnDb right after the insert; a query on another connection
                ' would not see it. If no identity value was generated, the scalar is DBNull and
                ' CInt throws, reaching the caller as the wrapped ApplicationException.
                Using cmdDb As New SqlCommand("SELECT @@Identity", cnDb)
                    cmdDb.CommandTimeout = 15
                    ' SQL Server returns @@Identity as numeric(38,0), which ExecuteScalar hands
                    ' back as a Decimal. CInt narrows it to Integer, so an identity above
                    ' Integer.MaxValue throws OverflowException instead of returning. Assigning to
                    ' Insert sets the function's result.
                    Insert = CInt(cmdDb.ExecuteScalar)
                End Using

                ' Closing here ends the session on the success path. When an exception is thrown
                ' earlier, the Using block's disposal does the same job.
                cnDb.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            ' A thread abort is rethrown untouched, ahead of the general handler, so an aborted
            ' thread is not reported as a database error.
            Throw

        Catch ex As Exception

            ' Any other failure, whether connecting, timing out, violating a constraint or
            ' converting the identity, is rethrown as ApplicationException. Its message names the
            ' method and table, and InnerException keeps the original exception and its stack.
            Throw New ApplicationException("clsDbCashier.Insert: Error inserting record to table ""Cashier"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Inserts a row whose ID the caller chooses, adding [ID] to both the column list and the
    ''' values. It returns nothing, since the key is already known. Like the first overload, it
    ''' opens and closes its own connection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intHQID As Integer, ByVal dtLastUpdated As DateTime, ByVal strNumber As String, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strPassword As String, ByVal decFloorLimit As Decimal, ByVal decReturnLimit As Decimal, ByVal shtCashDrawerNumber As Short, ByVal shtSecurityLevel As Short, ByVal intPrivileges As Integer, ByVal strEmailAddress As String, ByVal intFailedLogonAttempts As Integer, ByVal decMaxOverShortAmount As Decimal, ByVal dblMaxOverShortPercent As Double, ByVal intOverShortLimitType As Integer, ByVal strTelephone As String, ByVal dtPasswordChangedDate As Nullable(Of DateTime), ByVal blnPasswordResetFlag As Boolean, ByVal blnInactive As Boolean, ByVal intPOSTaskpad As Integer)

        Const cstrSQL As String = "INSERT INTO [Cashier] ([HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad]) VALUES (@HQID, @LastUpdated, @Number, @StoreID, @ID, @Name, @Password, @FloorLimit, @ReturnLimit, @CashDrawerNumber, @SecurityLevel, @Privileges, @EmailAddress, @FailedLogonAttempts, @MaxOverShortAmount, @MaxOverShortPercent, @OverShortLimitType, @Telephone, @PasswordChangedDate, @PasswordResetFlag, @Inactive, @POSTaskpad)"

        Try

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdDb As New SqlCommand(cstrSQL, cnDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdDb.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' The ID is bound like any other Int value. If the server refuses it, the
                    ' error comes back as the wrapped ApplicationException rather than a
                    ' SqlException.
                    cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdDb.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    If strPassword Is Nothing Then cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value Else cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                    cmdDb.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                    cmdDb.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                    cmdDb.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                    cmdDb.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                    cmdDb.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cmdDb.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                    cmdDb.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                    cmdDb.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                    cmdDb.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                    cmdDb.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                    If Not dtPasswordChangedDate.HasValue Then cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value Else cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                    cmdDb.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                    cmdDb.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                    cmdDb.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                    ' No identity read follows, because the caller already holds the new row's ID.
                    cmdDb.ExecuteNonQuery()

                End Using

                ' The explicit Close is the last step on success; on failure, disposal by the
                ' Using block closes the connection instead.
                cnDb.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            ' An abort passes straight through here, as in the other overloads, so callers never
            ' see it wrapped.
            Throw

        Catch ex As Exception

            ' The message text matches the other overloads, so callers cannot tell from it which
            ' Insert variant failed; the inner exception carries the detail.
            Throw New ApplicationException("clsDbCashier.Insert: Error inserting record to table ""Cashier"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Performs the generated-ID insert on a connection the caller owns. The method neither opens
    ''' nor closes scConnection, so it must already be open, and it stays open afterwards for more
    ''' work in the same session. The command carries no transaction, so this overload cannot be
    ''' used while a local SqlTransaction is pending on that connection; SqlClient refuses such a
    ''' command.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal dtLastUpdated As DateTime, ByVal strNumber As String, ByVal intStoreID As Integer, ByVal strName As String, ByVal strPassword As String, ByVal decFloorLimit As Decimal, ByVal decReturnLimit As Decimal, ByVal shtCashDrawerNumber As Short, ByVal shtSecurityLevel As Short, ByVal intPrivileges As Integer, ByVal strEmailAddress As String, ByVal intFailedLogonAttempts As Integer, ByVal decMaxOverShortAmount As Decimal, ByVal dblMaxOverShortPercent As Double, ByVal intOverShortLimitType As Integer, ByVal strTelephone As String, ByVal dtPasswordChangedDate As Nullable(Of DateTime), ByVal blnPasswordResetFlag As Boolean, ByVal blnInactive As Boolean, ByVal intPOSTaskpad As Integer) As Integer

        Const cstrSQL As String = "INSERT INTO [Cashier] ([HQID], [LastUpdated], [Number], [StoreID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad]) VALUES (@HQID, @LastUpdated, @Number, @StoreID, @Name, @Password, @FloorLimit, @ReturnLimit, @CashDrawerNumber, @SecurityLevel, @Privileges, @EmailAddress, @FailedLogonAttempts, @MaxOverShortAmount, @MaxOverShortPercent, @OverShortLimitType, @Telephone, @PasswordChangedDate, @PasswordResetFlag, @Inactive, @POSTaskpad)"

        Try

            ' Only the command is disposed at the end of this block; the connection passed in
            ' keeps its open state.
            Using cmdDb As New SqlCommand(cstrSQL, scConnection)
                cmdDb.CommandTimeout = 15
                cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdDb.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdDb.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                If strPassword Is Nothing Then cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value Else cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                cmdDb.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                cmdDb.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                cmdDb.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                cmdDb.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                cmdDb.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmdDb.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                cmdDb.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                cmdDb.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                cmdDb.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                cmdDb.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                If Not dtPasswordChangedDate.HasValue Then cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value Else cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                cmdDb.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                cmdDb.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                cmdDb.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                ' A closed or broken scConnection makes this call throw InvalidOperationException,
                ' which the general handler wraps.
                cmdDb.ExecuteNonQuery()

            End Using

            ' The read runs on scConConnection directly after the insert, so @@Identity reflects
            ' the row just written in that session.
            Using cmdDb As New SqlCommand("SELECT @@Identity", scConnection)
                cmdDb.CommandTimeout = 15
                ' The same numeric-to-Integer narrowing applies as in the first overload: a DBNull
                ' or out-of-range identity raises an exception instead of returning a value.
                Insert = CInt(cmdDb.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Wrapping here leaves scConnection open and in whatever state the failure left it;
            ' the caller decides whether to keep using it.
            Throw New ApplicationException("clsDbCashier.Insert: Error inserting record to table ""Cashier"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Performs the explicit-ID insert on the caller's open connection, with no transaction
    ''' attached and no identity read. The caller keeps ownership of scConnection before and after
    ''' the call.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal dtLastUpdated As DateTime, ByVal strNumber As String, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal strName As String, ByVal strPassword As String, ByVal decFloorLimit As Decimal, ByVal decReturnLimit As Decimal, ByVal shtCashDrawerNumber As Short, ByVal shtSecurityLevel As Short, ByVal intPrivileges As Integer, ByVal strEmailAddress As String, ByVal intFailedLogonAttempts As Integer, ByVal decMaxOverShortAmount As Decimal, ByVal dblMaxOverShortPercent As Double, ByVal intOverShortLimitType As Integer, ByVal strTelephone As String, ByVal dtPasswordChangedDate As Nullable(Of DateTime), ByVal blnPasswordResetFlag As Boolean, ByVal blnInactive As Boolean, ByVal intPOSTaskpad As Integer)

        Const cstrSQL As String = "INSERT INTO [Cashier] ([HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad]) VALUES (@HQID, @LastUpdated, @Number, @StoreID, @ID, @Name, @Password, @FloorLimit, @ReturnLimit, @CashDrawerNumber, @SecurityLevel, @Privileges, @EmailAddress, @FailedLogonAttempts, @MaxOverShortAmount, @MaxOverShortPercent, @OverShortLimitType, @Telephone, @PasswordChangedDate, @PasswordResetFlag, @Inactive, @POSTaskpad)"

        Try

            Using cmdDb As New SqlCommand(cstrSQL, scConnection)
                cmdDb.CommandTimeout = 15
                cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdDb.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' The caller-supplied ID is written as given, with no check in this method against
                ' existing rows.
                cmdDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdDb.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                If strPassword Is Nothing Then cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value Else cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                cmdDb.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                cmdDb.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                cmdDb.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                cmdDb.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                cmdDb.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmdDb.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                cmdDb.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                cmdDb.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                cmdDb.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                cmdDb.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                If Not dtPasswordChangedDate.HasValue Then cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value Else cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                cmdDb.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                cmdDb.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                cmdDb.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                ' With no identity read, this single statement is the only work done on
                ' scConnection, and any error from it is wrapped below.
                cmdDb.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException

            ' Rethrown directly so an abort is not turned into an ApplicationException.
            Throw

        Catch ex As Exception

            ' The original exception stays reachable through InnerException, so SqlException
            ' details such as the error number are kept.
            Throw New ApplicationException("clsDbCashier.Insert: Error inserting record to table ""Cashier"": " & ex.Message, ex)

        End Try

    End Sub

    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intHQID As Integer, ByVal dtLastUpdated As DateTime, ByVal strNumber As String, ByVal intStoreID As Integer, ByVal strName As String, ByVal strPassword As String, ByVal decFloorLimit As Decimal, ByVal decReturnLimit As Decimal, ByVal shtCashDrawerNumber As Short, ByVal shtSecurityLevel As Short, ByVal intPrivileges As Integer, ByVal strEmailAddress As String, ByVal intFailedLogonAttempts As Integer, ByVal decMaxOverShortAmount As Decimal, ByVal dblMaxOverShortPercent As Double, ByVal intOverShortLimitType As Integer, ByVal strTelephone As String, ByVal dtPasswordChangedDate As Nullable(Of DateTime), ByVal blnPasswordResetFlag As Boolean, ByVal blnInactive As Boolean, ByVal intPOSTaskpad As Integer) As Integer

        Const cstrSQL As String = "INSERT INTO [Cashier] ([HQID], [LastUpdated], [Number], [StoreID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad]) VALUES (@HQID, @LastUpdated, @Number, @StoreID, @Name, @Password, @FloorLimit, @ReturnLimit, @CashDrawerNumber, @SecurityLevel, @Privileges, @EmailAddress, @FailedLogonAttempts, @MaxOverShortAmount, @MaxOverShortPercent, @OverShortLimitType, @Telephone, @PasswordChangedDate, @PasswordResetFlag, @Inactive, @POSTaskpad)"

        Try

            ' Passing stTransaction is required: while a local transaction is pending on
            ' scConnection, SqlClient rejects any command whose Transaction is not set to it.
            Using cmdDb As New SqlCommand(cstrSQL, scConnection, stTransaction)
                cmdDb.CommandTimeout = 15
                cmdDb.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdDb.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdDb.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                If strPassword Is Nothing Then cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = DBNull.Value Else cmdDb.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                cmdDb.Parameters.Add("@FloorLimit", SqlDbType.Money).Value = decFloorLimit
                cmdDb.Parameters.Add("@ReturnLimit", SqlDbType.Money).Value = decReturnLimit
                cmdDb.Parameters.Add("@CashDrawerNumber", SqlDbType.SmallInt).Value = shtCashDrawerNumber
                cmdDb.Parameters.Add("@SecurityLevel", SqlDbType.SmallInt).Value = shtSecurityLevel
                cmdDb.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                cmdDb.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cmdDb.Parameters.Add("@FailedLogonAttempts", SqlDbType.Int).Value = intFailedLogonAttempts
                cmdDb.Parameters.Add("@MaxOverShortAmount", SqlDbType.Money).Value = decMaxOverShortAmount
                cmdDb.Parameters.Add("@MaxOverShortPercent", SqlDbType.Float).Value = dblMaxOverShortPercent
                cmdDb.Parameters.Add("@OverShortLimitType", SqlDbType.Int).Value = intOverShortLimitType
                cmdDb.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                If Not dtPasswordChangedDate.HasValue Then cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = DBNull.Value Else cmdDb.Parameters.Add("@PasswordChangedDate", SqlDbType.DateTime).Value = dtPasswordChangedDate
                cmdDb.Parameters.Add("@PasswordResetFlag", SqlDbType.Bit).Value = blnPasswordResetFlag
                cmdDb.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                cmdDb.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                ' If the caller later rolls back stTransaction, this row is removed, and the ID
                ' returned below no longer refers to a stored row.
                cmdDb.ExecuteNonQuery()

            End Using

            ' The identity read needs the transaction too; without it SqlClient would refuse this
            ' second command on the same connection.
            Using cmdDb As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmdDb.CommandTimeout = 15
                ' The returned ID belongs to a row that exists only inside the still-open
                ' transaction until the caller commits it.
                Insert = CInt(cmdDb.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Wrapping the error does not roll back stTransaction. The caller must still commit or
            ' roll it back after catching the ApplicationException.
            Throw New ApplicationException("clsDbCashier.Insert: Error inserting record to table ""Cashier"": " & ex.Message, ex)

        End Try

    End Function

#End Region

End Class
