' Reads rows of the Configuration table into the typed dataset clsDsConfiguration through shared
' methods that each build a SELECT over the same fixed column list. Filters come either from an
' integer ID bound as @ID or from caller-supplied SqlParameters, whose names without the leading
' '@' become column names in an AND-joined WHERE clause; the Like variants compare string values
' with LIKE instead of equality. Sorting variants append an ORDER BY built from caller text after
' passing it through CheckOrderBy. Every method runs on the caller's connection with a 15-second
' command timeout and fills a table named "Configuration". Any failure other than a thread abort
' is wrapped in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbConfiguration


#Region " Static Get Methods "


    Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsConfiguration
        Try
            ' Holds one predicate per parameter, joined with AND further down.
            Dim aList As New List(Of String)
            ' The same column list is repeated literally in every method here, so adding or
            ' removing a column means changing each copy to keep the filled dataset consistent.
            Dim strSelect As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            For Each sp As SqlParameter In aspParams
                ' The parameter name serves both as the column name and as the placeholder, so
                ' without '@' the placeholder would be read as a column and no value would bind;
                ' the check fails early instead.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes '@' from both ends, so "@StoreID" yields "[StoreID] = @StoreID".
                ' The bracketed name is taken verbatim from the parameter, so it has to be an
                ' actual column of Configuration.
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With no parameters the WHERE clause is left out and the whole table is returned.
            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            ' Sorting is appended after WHERE, as SQL requires; the caller's text is spliced into
            ' the SQL, so it goes through CheckOrderBy rather than being appended directly.
            strSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdGet As New SqlCommand(strSelect, scConnection)
                ' The 15 seconds apply to the query run inside Fill; a timeout surfaces as a
                ' SqlException and is wrapped by the handler below.
                scmdGet.CommandTimeout = 15
                ' The same parameter objects whose names built the WHERE text are attached, so
                ' placeholders and values correspond one to one.
                scmdGet.Parameters.AddRange(aspParams)
                Using sdaGet As New SqlDataAdapter(scmdGet)
                    Dim dsRecords As New clsDsConfiguration
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' while an already open connection is left open. Rows go into the dataset's
                    ' "Configuration" table, so this name must match the typed table for the
                    ' columns to map.
                    sdaGet.Fill(dsRecords, "Configuration")
                    Return dsRecords
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException
            ' by the general handler below.
            Throw
        Catch ex As Exception
            ' The message names the table, and the original exception is kept as InnerException
            ' for diagnosis.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsConfiguration
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The choice depends on the runtime type of Value: a String gets LIKE, while
                ' numbers, dates, DBNull or Nothing get equality.
                If TypeOf sp.Value Is String Then
                    ' Characters such as '%', '_' and '[' inside a string value act as pattern
                    ' characters rather than literal text.
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' Example: @StoreName="Main%" and @StoreID=3 give " WHERE [StoreName] LIKE @StoreName
            ' AND [StoreID] = @StoreID".
            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            Using scmdGet As New SqlCommand(strSelect, scConnection)
                scmdGet.CommandTimeout = 15
                scmdGet.Parameters.AddRange(aspParams)
                Using sdaGet As New SqlDataAdapter(scmdGet)
                    Dim dsRecords As New clsDsConfiguration
                    sdaGet.Fill(dsRecords, "Configuration")
                    Return dsRecords
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the ORDER BY handling of the first
    ''' GetDataSetSort overload, keeping the same argument order with the sort text first.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsConfiguration
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            ' The sort clause is added after the mixed LIKE and equality predicates, in the same
            ' position as in the equality-only version.
            strSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdGet As New SqlCommand(strSelect, scConnection)
                scmdGet.CommandTimeout = 15
                scmdGet.Parameters.AddRange(aspParams)
                Using sdaGet As New SqlDataAdapter(scmdGet)
                    Dim dsRecords As New clsDsConfiguration
                    sdaGet.Fill(dsRecords, "Configuration")
                    Return dsRecords
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsConfiguration
        Try
            Dim strSelect As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"
            Using scmdGet As New SqlCommand(strSelect, scConnection)
                scmdGet.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as
                ' int.
                scmdGet.Parameters.AddWithValue("@ID", intID)
                Using sdaGet As New SqlDataAdapter(scmdGet)
                    Dim dsRecords As New clsDsConfiguration
                    sdaGet.Fill(dsRecords, "Configuration")
                    Return dsRecords
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the same ID filter with sorting; the ORDER BY text is checked and concatenated while
    ''' the SELECT string is built, before the command is created.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsConfiguration
        Try
            ' Because the filter is on a single ID value, the ordering only matters if more than
            ' one row shares that ID.
            Dim strSelect As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scmdGet As New SqlCommand(strSelect, scConnection)
                scmdGet.CommandTimeout = 15
                scmdGet.Parameters.AddWithValue("@ID", intID)
                Using sdaGet As New SqlDataAdapter(scmdGet)
                    Dim dsRecords As New clsDsConfiguration
                    sdaGet.Fill(dsRecords, "Configuration")
                    Return dsRecords
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query and returns the same result as the ID overload of GetDataSet; only the
    ''' method name in the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsConfiguration
        Try
            Dim strSelect As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"
            Using scmdGet As New SqlCommand(strSelect, scConnection)
                scmdGet.CommandTimeout = 15
                scmdGet.Parameters.AddWithValue("@ID", intID)
                Using sdaGet As New SqlDataAdapter(scmdGet)
                    Dim dsRecords As New clsDsConfiguration
                    sdaGet.Fill(dsRecords, "Configuration")
                    Return dsRecords
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetRecord: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters by equality only and does not sort; it is the unsorted counterpart of the first
    ''' GetDataSetSort overload.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsConfiguration
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Example: a single parameter @ID=1 gives " WHERE [ID] = @ID", the same clause the
            ' integer overload builds.
            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            Using scmdGet As New SqlCommand(strSelect, scConnection)
                scmdGet.CommandTimeout = 15
                scmdGet.Parameters.AddRange(aspParams)
                Using sdaGet As New SqlDataAdapter(scmdGet)
                    Dim dsRecords As New clsDsConfiguration
                    sdaGet.Fill(dsRecords, "Configuration")
                    Return dsRecords
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetRecord: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

#If False Then
    ''' <summary>
    ''' Accepts a comma-separated list of plain or bracketed identifiers, each optionally
    ''' dot-qualified and optionally followed by ASC or DESC in any letter case; anything else
    ''' throws. Null or empty input is returned unchanged. For example, "[StoreName] DESC, ID"
    ''' passes and "ID()" fails.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        If String.IsNullOrEmpty(strOrderBy) Then Return strOrderBy
        ' Bracketed names may contain only word characters and spaces, so "[Store Name]" passes
        ' but "[Store-Name]" does not. Whitespace around the whole text and around the commas is
        ' allowed.
        If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        Return strOrderBy
    End Function
#End If


#End Region

End Class
