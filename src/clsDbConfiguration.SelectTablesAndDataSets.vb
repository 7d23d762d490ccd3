' Reads rows from the Configuration table into a clsDtConfiguration DataTable or a
' clsDsConfiguration DataSet. Rows can be filtered by SqlParameter-driven WHERE clauses or by the
' [ID] key, and sorted by a caller-supplied ORDER BY text. Every method builds its SELECT from the
' same fixed column list, then appends WHERE before ORDER BY. It then opens its own connection
' from Settings.RmsConnectionString, runs the command with a 15-second timeout through a
' SqlDataAdapter, and returns the filled object. No state is shared between calls. Any failure
' other than a thread abort reaches the caller as an ApplicationException that wraps the original
' exception.
Partial Friend NotInheritable Class clsDbConfiguration

#Region " Select: Load a clsDtConfiguration DataTable "

    ''' <summary>
    ''' Gets a <see cref="clsDtConfiguration" /> DataTable with the given ORDER BY and WHERE clauseFields.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY statement, or a null reference or empty string to exclude.</param>
    ''' <param name="aspParams">An optional list of the parameters for the SqlCommand's WHERE clauseFields</param>
    ''' <returns>The clsDtConfiguration</returns>
    ''' <remarks>
    ''' For use with <see cref="clsBllConfiguration" />
    ''' </remarks>
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtConfiguration

        ' The whole build-and-query sequence sits inside the Try, so even the name check below
        ' surfaces as a wrapped ApplicationException, not as its own message alone.
        Try

            'Initial Variables
            Dim aWhereClauses As New List(Of String)

            'Define the SQL Query and parameters
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            'If applicable, add the WHERE clauseFields
            For Each objParam As SqlClient.SqlParameter In aspParams
                ' The column name is derived from the parameter name, so every parameter must
                ' carry the '@' prefix that SQL Server expects and must otherwise match a column
                ' of Configuration. A name like "StoreID" without '@' aborts before any connection
                ' is opened.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' The clause kind is chosen from the runtime type of the value: a String gets
                ' LIKE, so the caller can pass wildcards such as "Main%", while numbers, dates and
                ' other values get an exact match.
                If TypeOf objParam.Value Is String Then
                    ' Example: a parameter "@StoreName" with value "Main%" yields "[StoreName]
                    ' LIKE @StoreName". Trim removes '@' from both ends of the name, and the
                    ' brackets let column names that clash with SQL keywords still work.
                    aWhereClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    ' Example: a parameter "@StoreID" with Integer value 3 yields "[StoreID] =
                    ' @StoreID". A value of Nothing or DBNull also takes this branch, and under
                    ' SQL rules "= NULL" matches no row.
                    aWhereClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            ' With no parameters the ParamArray is an empty array, the list stays empty, and the
            ' query returns every row. With two parameters the clauses are joined, e.g. "[StoreID]
            ' = @StoreID AND [StoreName] LIKE @StoreName".
            If aWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")
            End If

            'Add the ORDER BY clauseFields
            If Not String.IsNullOrEmpty(strOrderBy) Then
                ' ORDER BY must come after WHERE for valid SQL, which is why it is appended last.
                ' The text is inserted as raw SQL, not as a parameter, so it must already be valid
                ' ORDER BY syntax such as "[StoreName] DESC".
                strSQL &= " ORDER BY " & strOrderBy
            End If

            'Return The Value
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before the adapter runs, so Fill uses it as-is and
                ' leaves it open. The explicit Close and the Using blocks release it afterwards.
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        .CommandTimeout = 15
                        ' The same SqlParameter objects that produced the WHERE text are bound
                        ' here, so each placeholder in the SQL finds its value by name. A
                        ' SqlParameter instance can belong to only one parameter collection at a
                        ' time, so callers should pass new instances for each call.
                        .Parameters.AddRange(aspParams)
                        Using daDb As New SqlClient.SqlDataAdapter(cmDb)
                            ' Assigning to the function name sets the return value. A new table is
                            ' created per call, and if Fill throws, the Catch rethrows, so the
                            ' caller never receives a partly filled table.
                            GetDataTableLikeSort = New clsDtConfiguration
                            ' Zero matching rows leave the table empty; the caller receives an
                            ' empty table rather than Nothing.
                            daDb.Fill(GetDataTableLikeSort)
                        End Using
                    End With
                End Using
                cnDb.Close()
            End Using

        Catch Err As Threading.ThreadAbortException
            ' A thread abort is passed up unchanged rather than being wrapped like other errors
            ' below.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is copied into the
            ' new one. The prefix reads GetDataTable for this method and for GetDataTableSort too,
            ' so a log search on that name finds failures from all three DataTable methods.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: " & _
                                           "Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDtConfiguration" /> DataTable with the given PRIMARY KEY value.
    ''' </summary>
    ''' <param name="intID">The value of [ID] to filter by.</param>
    ''' <returns>The clsDtConfiguration</returns>
    ''' <remarks>
    ''' For use with <see cref="clsBllConfiguration" />
    ''' </remarks>
    Friend Overloads Shared Function GetDataTable( _
        ByVal intID As Integer _
    ) As clsDtConfiguration

        ' Same flow as the other loaders, but the filter is fixed to the primary key, so no
        ' parameter-name checks are needed.
        Try

            'Define the SQL Query and parameters
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"

            'Return The Value
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)

                    'Add the WHERE parameters.
                    cmDb.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int. An ID with no matching row returns an empty table.
                    cmDb.Parameters.AddWithValue("@ID", intID)

                    'Fill the DataTable.
                    Using daDb As New SqlClient.SqlDataAdapter(cmDb)
                        ' A fresh table per call means repeated calls never accumulate rows from
                        ' earlier results.
                        GetDataTable = New clsDtConfiguration
                        daDb.Fill(GetDataTable)
                    End Using
                End Using
                ' Closing here is redundant with the Using block's disposal, but it releases the
                ' connection as soon as the read is done.
                cnDb.Close()
            End Using

        Catch Err As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrapping keeps the calling layer's error handling to a single exception type while
            ' the cause stays reachable through InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: " & _
                                           "Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDtConfiguration" /> DataTable with the given PRIMARY KEY value and ORDER BY.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY statement, or a null reference or empty string to exclude.</param>
    ''' <param name="intID">The value of [ID] to filter by.</param>
    ''' <returns>The clsDtConfiguration</returns>
    ''' <remarks>
    ''' For use with <see cref="clsBllConfiguration" />
    ''' </remarks>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal intID As Integer _
    ) As clsDtConfiguration

        ' Combines the fixed [ID] filter of GetDataTable with the optional raw ORDER BY of the
        ' other sort methods.
        Try

            'Define the SQL Query and parameters
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"
            ' The WHERE clause is already part of the base text, so the ORDER BY can be appended
            ' directly and still lands in the right place. A Nothing or empty value leaves the
            ' query unsorted.
            If Not String.IsNullOrEmpty(strOrderBy) Then
                strSQL &= " ORDER BY " & strOrderBy
            End If

            'Return The Value
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)

                    'Add the WHERE parameters.
                    cmDb.CommandTimeout = 15
                    ' The key filter is parameterised even though the sort text is not. Only
                    ' strOrderBy is spliced into the SQL.
                    cmDb.Parameters.AddWithValue("@ID", intID)

                    'Fill the DataTable.
                    Using daDb As New SqlClient.SqlDataAdapter(cmDb)
                        GetDataTableSort = New clsDtConfiguration
                        ' Because [ID] is the primary key, at most one row is expected, so the
                        ' sort mainly matters if the key filter is ever widened.
                        daDb.Fill(GetDataTableSort)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch Err As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message says GetDataTable even though it comes from GetDataTableSort, so the
            ' stack trace is the way to tell the two apart.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: " & _
                                           "Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function
#End Region

#Region " Select: Load a clsDsConfiguration DataSet "

    ''' <summary>
    ''' Fills a <see cref="clsDsConfiguration" /> DataSet.
    ''' </summary>
    ''' <returns>The clsDsConfiguration</returns>
    ''' <remarks>
    ''' For use with <see cref="clsBllConfiguration.LoadDataSet()" />
    ''' </remarks>
    Friend Overloads Shared Function GetDataSet() As clsDsConfiguration

        ' Unfiltered and unsorted: every row of Configuration is loaded into a new DataSet.
        Try

            'Define the SQL Query and parameters
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            'Return The Value
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)

                    ' CommandTimeout is in seconds. A query still running after 15 seconds fails,
                    ' and the failure reaches the caller as the wrapped ApplicationException.
                    cmDb.CommandTimeout = 15

                    'Fill the DataSet.
                    Using daDb As New SqlClient.SqlDataAdapter(cmDb)
                        GetDataSet = New clsDsConfiguration
                        ' Filling with the table name "Configuration" puts the rows into the
                        ' DataSet's table of that name, or creates one if none exists. Code that
                        ' reads the result should therefore look the table up by that name.
                        daDb.Fill(GetDataSet, "Configuration")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch Err As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' DataSet loaders use the GetDataSet prefix, so failures from both GetDataSet and
            ' GetDataSetSort overloads share the same message start.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: " & _
                                           "Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills a <see cref="clsDsConfiguration" /> DataSet with the given ORDER BY clause.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY statement, or a null reference or empty string to exclude.</param>
    ''' <returns>The clsDsConfiguration</returns>
    ''' <remarks>
    ''' For use with <see cref="clsBllConfiguration.LoadDataSetSort(string)" />
    ''' </remarks>
    Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsConfiguration

        ' Like GetDataSet with no arguments, but it also appends an optional sort. Passing Nothing
        ' or an empty string gives the same query as that overload.
        Try

            'Define the SQL Query and parameters
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            If Not String.IsNullOrEmpty(strOrderBy) Then
                ' With no WHERE in this query, the ORDER BY follows the FROM clause directly.
                strSQL &= " ORDER BY " & strOrderBy
            End If

            'Return The Value
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)

                    cmDb.CommandTimeout = 15

                    'Fill the DataSet.
                    Using daDb As New SqlClient.SqlDataAdapter(cmDb)
                        GetDataSetSort = New clsDsConfiguration
                        ' The table name must match the one used by the other DataSet loaders, so
                        ' every overload fills the same table within clsDsConfiguration.
                        daDb.Fill(GetDataSetSort, "Configuration")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch Err As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The original exception travels as InnerException, so its SQL error number and
            ' details stay available to callers.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: " & _
                                           "Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills a <see cref="clsDsConfiguration" /> DataSet.
    ''' </summary>
    ''' <param name="aspParams">An optional list of the parameters for the WHERE clauseFields.</param>
    ''' <returns>The clsDsConfiguration</returns>
    ''' <remarks>
    ''' For use with <see cref="clsBllConfiguration.LoadDataSet(System.Data.SqlClient.SqlParameter[])" />
    ''' </remarks>
    Friend Overloads Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsConfiguration

        ' Same parameter-to-WHERE scheme as GetDataTableLikeSort, except that every parameter
        ' gives an exact match; string values are not turned into LIKE clauses here.
        Try

            'Initial Variables
            Dim aWhereClauses As New List(Of String)

            'Define the SQL Query and parameters
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            'If applicable, add the WHERE clauseFields
            For Each objParam As SqlClient.SqlParameter In aspParams
                ' A parameter without the leading '@' stops the method before it connects. Because
                ' the check is inside Try, the error arrives wrapped a second time by the Catch
                ' below.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Example: "@StoreName" with value "Main%" yields "[StoreName] = @StoreName",
                ' which matches only the literal text "Main%". Wildcards work only through
                ' GetDataTableLikeSort.
                aWhereClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            If aWhereClauses.Count > 0 Then
                ' Called with no arguments, this overload ends up with the same SQL as the
                ' parameterless GetDataSet.
                strSQL &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")
            End If

            'Return The Value
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        .CommandTimeout = 15
                        ' The parameters are bound to this command after the SQL text already
                        ' refers to them by name. Each instance stays tied to this command's
                        ' collection, so reuse across calls needs new SqlParameter objects.
                        .Parameters.AddRange(aspParams)
                        Using daDb As New SqlClient.SqlDataAdapter(cmDb)
                            GetDataSet = New clsDsConfiguration
                            ' The filtered rows go into the "Configuration" table of a new
                            ' DataSet. No match leaves that table with zero rows.
                            daDb.Fill(GetDataSet, "Configuration")
                        End Using
                    End With
                End Using
                cnDb.Close()
            End Using

        Catch Err As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The name-check exception from the loop above is also caught here, so its text
            ' appears after this prefix.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: " & _
                                           "Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills a <see cref="clsDsConfiguration" /> DataSet with the given ORDER BY clause and parameters.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY statement, or a null reference or empty string to exclude.</param>
    ''' <param name="aspParams">An optional list of the parameters for the WHERE clauseFields.</param>
    ''' <returns>The clsDsConfiguration</returns>
    ''' <remarks>
    ''' For use with <see cref="clsBllConfiguration.LoadDataSetSort(string, System.Data.SqlClient.SqlParameter())" />
    ''' </remarks>
    Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsConfiguration

        ' Combines the equality-only WHERE building of GetDataSet(aspParams) with the raw ORDER BY
        ' of GetDataSetSort(strOrderBy), in that order.
        Try

            'Initial Variables
            Dim aWhereClauses As New List(Of String)

            'Define the SQL Query and parameters
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            'If applicable, add the WHERE clauseFields
            For Each objParam As SqlClient.SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Every parameter becomes an "=" comparison against the column named after it,
                ' whatever the value's type.
                aWhereClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            If aWhereClauses.Count > 0 Then
                ' Example: parameters "@StoreID" and "@TaxSystem" give " WHERE [StoreID] =
                ' @StoreID AND [TaxSystem] = @TaxSystem". Every condition must hold for a row to
                ' be returned.
                strSQL &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")
            End If

            'Add the ORDER BY clauseFields
            If Not String.IsNullOrEmpty(strOrderBy) Then
                ' Appended after the WHERE text so the statement stays valid. With no parameters
                ' and no sort, the query is the same as the parameterless GetDataSet.
                strSQL &= " ORDER BY " & strOrderBy
            End If

            'Return The Value
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        .CommandTimeout = 15
                        ' Binding happens after both clauses are built; the order does not matter
                        ' to SQL, but every name used in the WHERE text must have a matching entry
                        ' here.
                        .Parameters.AddRange(aspParams)
                        Using daDb As New SqlClient.SqlDataAdapter(cmDb)
                            GetDataSetSort = New clsDsConfiguration
                            ' The DataSet is new on each call, so rows from earlier loads never
                            ' mix with these.
                            daDb.Fill(GetDataSetSort, "Configuration")
                        End Using
                    End With
                End Using
                cnDb.Close()
            End Using

        Catch Err As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' All failures, including the '@' name check, reach the caller as this
            ' ApplicationException, with the cause kept in InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: " & _
                                           "Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function
#End Region

End Class
