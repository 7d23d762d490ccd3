' Reads rows of the Configuration table into the typed classes clsDtConfiguration and
' clsDrConfiguration, with one shared method per query shape: a single row by ID or by filter, all
' rows, sorted rows, and filtered rows matched by equality or by LIKE. Every method builds its
' SELECT over the same fixed column list, opens its own connection from
' Settings.RmsConnectionString, fills a new clsDtConfiguration through a SqlDataAdapter with a
' 15-second command timeout, and closes the connection before returning. The filtered methods turn
' each SqlParameter name into a column name by dropping the '@', so callers choose columns just by
' how they name their parameters. No state is shared between calls. Failures other than thread
' aborts reach the caller as an ApplicationException that carries the original exception as its
' InnerException.
Partial Friend NotInheritable Class clsDbConfiguration

#Region "Methods"

    ''' <summary>
    ''' Returns the first row that matches all given filters, or Nothing when no row matches.
    ''' String-valued parameters are compared with LIKE and all others with =. With no parameters
    ''' there is no WHERE clause, and because the query has no ORDER BY, the result is whichever row
    ''' the server happens to return first.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrConfiguration

        ' Stays Nothing unless the fill produces at least one row, and that Nothing is the
        ' not-found result.
        Dim drData As clsDrConfiguration = Nothing

        Try

            ' Holds one condition per parameter; the conditions are later joined with AND, so a
            ' row must satisfy every one of them.
            Dim aList As New List(Of String)
            ' The column list is the same in every method here, so each fill gives
            ' clsDtConfiguration the same set of columns.
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            ' For example, a parameter named @StoreName with the value "Main%" yields [StoreName]
            ' LIKE @StoreName, while @ID with the value 3 yields [ID] = @ID.
            For Each prmTemp In aspParams

                ' The name serves both as the column name and as the placeholder in the SQL, so it
                ' must start with '@'. This exception is raised inside the Try, so the general
                ' Catch below wraps it again and the caller sees it as the InnerException.
                If Not prmTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmTemp.ParameterName)

                ' Only a String value selects LIKE. The code adds no wildcard of its own, so any
                ' pattern characters must already be in the value. A DBNull or any other
                ' non-string value takes the = branch.
                If TypeOf prmTemp.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so @StoreCity becomes the
                    ' column [StoreCity].
                    aList.Add("[" & prmTemp.ParameterName.Trim("@"c) & "] LIKE " & prmTemp.ParameterName)
                Else
                    ' With SQL Server's default ANSI_NULLS setting, a DBNull value here matches no
                    ' row, because = NULL is never true.
                    aList.Add("[" & prmTemp.ParameterName.Trim("@"c) & "] = " & prmTemp.ParameterName)
                End If

            Next prmTemp

            ' With no parameters the list is empty and the WHERE clause is left out, so the query
            ' reads every row. With two parameters the clause reads WHERE [A] LIKE @A AND [B] =
            ' @B.
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            ' Each call opens and disposes its own connection, so nothing is kept between calls.
            Using sqlCnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlCnn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSQL, sqlCnn)
                    ' CommandTimeout is in seconds. A query that runs longer raises a
                    ' SqlException, which the Catch below wraps.
                    sqlCmd.CommandTimeout = 15
                    ' The same parameter objects that produced the WHERE text are bound here, so
                    ' every placeholder has a value. A SqlParameter can belong to only one
                    ' command's parameter collection, so callers should pass new parameter objects
                    ' on each call rather than reuse ones from an earlier command.
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDap As New SqlClient.SqlDataAdapter(sqlCmd)
                        Using dt As New clsDtConfiguration
                            ' Fill uses the connection that is already open and leaves it open;
                            ' the rows go into the typed table.
                            sqlDap.Fill(dt)
                            ' Only the first row is kept and any further matches are dropped. The
                            ' DirectCast depends on clsDtConfiguration creating its rows as
                            ' clsDrConfiguration; if it does not, the cast raises
                            ' InvalidCastException, which is wrapped below.
                            If dt.Rows.Count > 0 Then drData = DirectCast(dt.Rows(0), clsDrConfiguration)
                        End Using
                    End Using

                End Using

                ' The Using block also disposes the connection, which covers the paths where an
                ' exception skips this line.
                sqlCnn.Close()
            End Using

        Catch vThreadEx As Threading.ThreadAbortException
            ' A thread abort is passed on as it is, so it is not wrapped in the
            ' ApplicationException below.
            Throw
        Catch vEx As Exception
            ' Any other failure, including the '@' check above, is wrapped with the table name and
            ' the inner message, and the original exception stays available as InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & vEx.Message, vEx)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Looks up one configuration row by its ID column and returns Nothing when no row has that ID.
    ''' The ID is bound as a parameter rather than built into the SQL text. If several rows share
    ''' the ID, only the first is returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrConfiguration

        Dim drData As clsDrConfiguration = Nothing

        Try

            Const strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"

            Using sqlCnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlCnn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSQL, sqlCnn)
                    sqlCmd.CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Integer argument, so @ID is
                    ' sent as an int.
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDap As New SqlClient.SqlDataAdapter(sqlCmd)
                        Using dt As New clsDtConfiguration
                            sqlDap.Fill(dt)
                            ' As in GetDataRowLike, the cast relies on clsDtConfiguration
                            ' producing clsDrConfiguration rows.
                            If dt.Rows.Count > 0 Then drData = DirectCast(dt.Rows(0), clsDrConfiguration)
                        End Using
                    End Using

                End Using

                sqlCnn.Close()
            End Using

        Catch vThreadEx As Threading.ThreadAbortException
            Throw
        Catch vEx As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & vEx.Message, vEx)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Returns every row of the Configuration table in the order the server supplies them, since
    ''' the query has neither WHERE nor ORDER BY. An empty table yields an empty clsDtConfiguration,
    ''' not Nothing.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable() As clsDtConfiguration

        ' Left unassigned here. Every failure path below throws, so it is always assigned by the
        ' time Return is reached.
        Dim dtData As clsDtConfiguration

        Try

            Const strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            Using sqlCnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlCnn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSQL, sqlCnn)
                    sqlCmd.CommandTimeout = 15

                    Using sqlDap As New SqlClient.SqlDataAdapter(sqlCmd)
                        ' A new table is created for each call, so the caller owns the returned
                        ' instance.
                        dtData = New clsDtConfiguration
                        sqlDap.Fill(dtData)
                    End Using

                End Using

                sqlCnn.Close()
            End Using

        Catch vThreadEx As Threading.ThreadAbortException
            Throw
        Catch vEx As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & vEx.Message, vEx)
        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Returns all rows sorted by strOrderBy, which is appended exactly as given after ORDER BY, so
    ''' it must be valid SQL sort text such as "[StoreName] DESC, [ID]". An empty string leaves
    ''' nothing after ORDER BY, the server rejects the statement, and the caller gets the wrapped
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtConfiguration

        Dim dtData As clsDtConfiguration

        Try

            ' Unlike the filter values in the other methods, the sort text becomes part of the SQL
            ' string itself and is not passed as a parameter.
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] ORDER BY " & strOrderBy

            Using sqlCnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlCnn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSQL, sqlCnn)
                    sqlCmd.CommandTimeout = 15

                    Using sqlDap As New SqlClient.SqlDataAdapter(sqlCmd)
                        dtData = New clsDtConfiguration
                        sqlDap.Fill(dtData)
                    End Using

                End Using

                sqlCnn.Close()
            End Using

        Catch vThreadEx As Threading.ThreadAbortException
            Throw
        Catch vEx As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & vEx.Message, vEx)
        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Returns every row that matches all parameters by equality; unlike GetDataTableLike, String
    ''' values are compared with = as well. A call with no arguments resolves to the parameterless
    ''' overload, while an empty array passed explicitly reaches this one and returns all rows.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtConfiguration

        Dim dtData As clsDtConfiguration

        Try

            Dim aList As New List(Of String)
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            For Each prmTemp In aspParams

                If Not prmTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmTemp.ParameterName)

                ' For example, @StoreState with the value "CA" gives [StoreState] = @StoreState,
                ' an exact match with no wildcard handling.
                aList.Add("[" & prmTemp.ParameterName.Trim("@"c) & "] = " & prmTemp.ParameterName)

            Next prmTemp

            ' No parameters means no WHERE clause, so all rows are returned.
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            Using sqlCnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlCnn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSQL, sqlCnn)
                    sqlCmd.CommandTimeout = 15
                    ' As in GetDataRowLike, each parameter object can be attached to only one
                    ' command's collection.
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDap As New SqlClient.SqlDataAdapter(sqlCmd)
                        dtData = New clsDtConfiguration
                        sqlDap.Fill(dtData)
                    End Using

                End Using

                sqlCnn.Close()
            End Using

        Catch vThreadEx As Threading.ThreadAbortException
            Throw
        Catch vEx As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & vEx.Message, vEx)
        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Combines the equality filters of the ParamArray GetDataTable with the sort text of the
    ''' single-argument GetDataTableSort. With no parameters it returns all rows in the given order.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtConfiguration

        Dim dtData As clsDtConfiguration

        Try

            Dim aList As New List(Of String)
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            For Each prmTemp In aspParams

                If Not prmTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmTemp.ParameterName)

                aList.Add("[" & prmTemp.ParameterName.Trim("@"c) & "] = " & prmTemp.ParameterName)

            Next prmTemp

            ' In SELECT syntax the WHERE clause must come before ORDER BY, so the filters are
            ' appended first.
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            ' For example, one parameter @StoreID and strOrderBy "[ID]" give ... FROM
            ' [Configuration] WHERE [StoreID] = @StoreID ORDER BY [ID].
            strSQL &= " ORDER BY " & strOrderBy

            Using sqlCnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlCnn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSQL, sqlCnn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDap As New SqlClient.SqlDataAdapter(sqlCmd)
                        dtData = New clsDtConfiguration
                        sqlDap.Fill(dtData)
                    End Using

                End Using

                sqlCnn.Close()
            End Using

        Catch vThreadEx As Threading.ThreadAbortException
            Throw
        Catch vEx As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & vEx.Message, vEx)
        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Returns all rows that match every parameter, comparing String values with LIKE and all
    ''' others with =. It builds the clause the same way as GetDataRowLike but keeps every row
    ''' instead of only the first. The result has no set order, and when nothing matches it is an
    ''' empty table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtConfiguration

        Dim dtData As clsDtConfiguration

        Try

            Dim aList As New List(Of String)
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            For Each prmTemp In aspParams

                If Not prmTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmTemp.ParameterName)

                ' For example, @StoreName with the value "%Outlet" matches names ending in Outlet,
                ' while the same value passed through GetDataTable would need an exact match.
                If TypeOf prmTemp.Value Is String Then
                    aList.Add("[" & prmTemp.ParameterName.Trim("@"c) & "] LIKE " & prmTemp.ParameterName)
                Else
                    aList.Add("[" & prmTemp.ParameterName.Trim("@"c) & "] = " & prmTemp.ParameterName)
                End If
            Next prmTemp

            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            Using sqlCnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlCnn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSQL, sqlCnn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDap As New SqlClient.SqlDataAdapter(sqlCmd)
                        dtData = New clsDtConfiguration
                        ' Fill adds the matching rows to the new table; with zero matches the
                        ' table is empty but not Nothing.
                        sqlDap.Fill(dtData)
                    End Using

                End Using

                sqlCnn.Close()
            End Using

        Catch vThreadEx As Threading.ThreadAbortException
            Throw
        Catch vEx As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & vEx.Message, vEx)
        End Try

        Return dtData
    End Function

#End Region

End Class
