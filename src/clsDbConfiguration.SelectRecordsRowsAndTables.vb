' Reads the Configuration table through SqlClient and returns a typed dataset, a typed data table,
' or the first row of a typed table. Every method selects the same fixed column list; they differ
' in how the WHERE or ORDER BY clause is built. The clause comes from caller parameters matched
' with = or LIKE, from a single integer ID, or from a checked sort expression. Parameter-driven
' methods take each column name from the parameter name with its '@' removed, so parameter names
' must match column names. All use a 15-second command timeout, rethrow thread aborts unchanged,
' and wrap any other failure in an ApplicationException whose inner exception is the original.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbConfiguration
    
    ''' <summary>
    ''' Loads matching Configuration rows into a new clsDsConfiguration, without a transaction,
    ''' using a WHERE clause built from the parameters. String-valued parameters are matched with
    ''' LIKE and all others with =. With no parameters there is no WHERE clause and the whole table
    ''' is loaded.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsConfiguration
        Try
            ' Holds one "[Column] op @Column" condition per parameter; the conditions are later
            ' joined with AND.
            Dim alParams As New List(Of String)
            Dim spParam As SqlParameter
            ' The column list is repeated word for word in every method of this class, so adding
            ' or removing a column means editing each copy to keep the returned tables consistent.
            Dim strSql As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            For Each spParam In aspParams
                ' A name without the '@' prefix is rejected before any SQL is built. This
                ' ApplicationException is raised inside the Try, so the catch below wraps it again
                ' and the caller sees it as an inner exception.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    ' String values use LIKE, so the caller supplies any wildcards. For example,
                    ' @StoreName = "Main%" becomes "[StoreName] LIKE @StoreName", and the value
                    ' travels as a parameter, not as SQL text. Trim removes '@' from both ends of
                    ' the name.
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including a value of Nothing (which is not a String), get
                    ' an equality test. For example, @ID = 5 becomes "[ID] = @ID".
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If alParams.Count > 0 Then
                ' Joining the two examples above gives " WHERE [StoreName] LIKE @StoreName AND
                ' [ID] = @ID". Every condition must hold for a row to be returned.
                strSql &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Fifteen seconds, the same value used in every method here.
                scCommand.CommandTimeout = 15
                ' The same SqlParameter objects the caller passed are attached, so their
                ' placeholders in the SQL text line up with the names used in the conditions
                ' above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsConfiguration
                    ' Fill opens the connection if it is closed and closes it again afterwards.
                    ' The rows go into the dataset's table named "Configuration".
                    sdaAdapter.Fill(dsReturn, "Configuration")
                    Return dsReturn
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch exp As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are rather than wrapped, so the abort keeps its
            ' own exception type.
            Throw
        Catch ex As Exception
            ' The message names GetRecord, not GetRecordLike; the original exception is kept as
            ' the inner exception.
            Throw New ApplicationException("clsDbConfiguration.GetRecord: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first row of the whole Configuration table, or Nothing if the table is empty.
    ''' Because there is no ORDER BY, SQL Server does not guarantee which row is first when there
    ''' are several. The transaction argument lets the read run inside a transaction the caller has
    ''' already opened on this connection.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) As clsDbConfiguration.clsDrConfiguration
        ' Stays Nothing unless a row is found, so an empty table gives Nothing rather than an
        ' error.
        Dim drReturn As clsDbConfiguration.clsDrConfiguration = Nothing
        Dim strSql As String
        Try
            strSql = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            ' The command is enlisted in stTransaction; SqlClient refuses to run a command on a
            ' connection with a pending local transaction unless that transaction is set on the
            ' command.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                   
                    ' The typed table is disposed when the block ends, but the row taken from it
                    ' is still returned to the caller.
                    Using dtDatatable As New clsDbConfiguration.clsDtConfiguration
                        sdaAdapter.Fill(dtDatatable)
                        If dtDatatable.Rows.Count > 0 Then
                            ' The DirectCast depends on clsDtConfiguration creating
                            ' clsDrConfiguration rows; any other row type would raise
                            ' InvalidCastException, which the catch below wraps.
                            drReturn = DirectCast(dtDatatable.Rows(0), clsDbConfiguration.clsDrConfiguration)
                        End If
                    End Using 'dtDatatable
                    
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
        ' Reached only when no exception occurred; the value is either the first row or Nothing.
        Return drReturn
    End Function


    ''' <summary>
    ''' Returns the first row where every parameter equals the column of the same name, or Nothing
    ''' if no row matches. Unlike GetDataRowLike, string values are also compared with = here, so
    ''' "%" in a value is matched literally. With no parameters it returns the first row of the
    ''' whole table.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDbConfiguration.clsDrConfiguration
        Dim drReturn As clsDbConfiguration.clsDrConfiguration = Nothing
        Try
            Dim alParams As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' As in the other builders, this exception is thrown inside the Try and
                    ' reaches the caller wrapped in a second ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Every condition uses equality. For example, @StoreID = 3 gives "[StoreID] =
                ' @StoreID".
                alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If alParams.Count > 0 Then
                strSql &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The parameters are bound after the SQL text is complete, so each placeholder in
                ' the WHERE clause has a matching parameter.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                   
                    Using dtDatatable As New clsDbConfiguration.clsDtConfiguration
                        sdaAdapter.Fill(dtDatatable)
                        If dtDatatable.Rows.Count > 0 Then
                            ' When several rows match, only the first one returned by the server
                            ' is kept and the rest are discarded with the table.
                            drReturn = DirectCast(dtDatatable.Rows(0), clsDbConfiguration.clsDrConfiguration)
                        End If
                    End Using 'dtDatatable
                    
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Combines the LIKE rules of GetRecordLike with the single-row, transaction-aware result of
    ''' GetDataRow. It returns the first row whose string columns match their patterns and whose
    ''' other columns equal their values, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDbConfiguration.clsDrConfiguration
        Dim drReturn As clsDbConfiguration.clsDrConfiguration = Nothing
        Try
            Dim alParams As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    ' Here too a string value is a LIKE pattern. A value with no wildcards, such
                    ' as "Main", acts as an exact match apart from the server's collation rules.
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If alParams.Count > 0 Then
                strSql &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                   
                    Using dtDatatable As New clsDbConfiguration.clsDtConfiguration
                        sdaAdapter.Fill(dtDatatable)
                        If dtDatatable.Rows.Count > 0 Then
                            drReturn = DirectCast(dtDatatable.Rows(0), clsDbConfiguration.clsDrConfiguration)
                        End If
                    End Using 'dtDatatable
                    
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message names GetDataRow, so errors from this method and from the GetDataRow
            ' overloads look the same in the text.
            Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function


    ''' <summary>
    ''' Looks up the row by its integer ID column and returns it, or Nothing when no row has that
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer) As clsDbConfiguration.clsDrConfiguration
        Dim drReturn As clsDbConfiguration.clsDrConfiguration = Nothing
        Dim strSql As String
        Try
            ' The ID is sent as the @ID parameter rather than being concatenated into the text.
            strSql = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                   
                    Using dtDatatable As New clsDbConfiguration.clsDtConfiguration
                        sdaAdapter.Fill(dtDatatable)
                        ' For an ID that does not exist, Fill adds no rows and the method returns
                        ' Nothing.
                        If dtDatatable.Rows.Count > 0 Then
                            drReturn = DirectCast(dtDatatable.Rows(0), clsDbConfiguration.clsDrConfiguration)
                        End If
                    End Using 'dtDatatable
                    
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function


    ''' <summary>
    ''' Returns the whole Configuration table as a typed table in server order; an empty table comes
    ''' back with zero rows, never Nothing.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction) As clsDbConfiguration.clsDtConfiguration
        Dim strSql As String
        Try
            strSql = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' This table is not in a Using block because ownership passes to the caller,
                    ' who receives it still usable.
                    Dim dtDatatable As New clsDbConfiguration.clsDtConfiguration
                    sdaAdapter.Fill(dtDatatable)
                    Return dtDatatable
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns the whole table sorted by a caller-supplied ORDER BY expression. That text is
    ''' concatenated into the SQL, so it is checked against a pattern first.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction) As clsDbConfiguration.clsDtConfiguration
        Dim strSql As String
        Try
            ' The expression must be one or more comma-separated terms. Each term is made of
            ' letters, digits, underscores, dots or square brackets, optionally followed by ASC or
            ' DESC in any case. For example, "StoreName DESC, [ID]" passes, while any text
            ' containing a semicolon, quote, parenthesis or hyphen fails. Nothing is treated as an
            ' empty string, which fails because at least one character is required.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' Raised inside the Try, so the caller receives it as the inner exception of an
                ' ApplicationException.
                Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
            End If
            ' Only text that passed the pattern check above is appended here; a name that passes
            ' but is not a real column still fails on the server and is wrapped by the catch.
            strSql = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDatatable As New clsDbConfiguration.clsDtConfiguration
                    sdaAdapter.Fill(dtDatatable)
                    Return dtDatatable
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message says GetDataTable even though it comes from GetDataTableSort.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

End Class
