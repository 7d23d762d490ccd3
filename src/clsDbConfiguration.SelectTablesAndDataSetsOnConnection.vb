' Reads rows of the [Configuration] table through a caller-supplied SqlConnection and returns them
' as a typed clsDtConfiguration table or a typed clsDsConfiguration DataSet. Every reader starts
' from the same fixed column list. It may then add a filter: "=" conditions built from
' SqlParameter names, LIKE for string values in the Like readers, or a fixed [ID] = @ID. It may
' also add an ORDER BY list that CheckOrderBy must accept first. A SqlDataAdapter then fills a
' fresh result object, with a 15-second command timeout. Any failure except a thread abort comes
' back as an ApplicationException that keeps the original as its inner exception.
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbConfiguration

#Region " Read Records From Configuration By Column As Typed DataTable "
    ''' <summary>
    ''' Read records from [Configuration] where search condition equals AND argument as typed DataTable.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to order by including ASC or DESC after field name</param>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <param name="aspParams">Array of SqlParameter for the where clause</param>
    ''' <returns>clsDbConfiguration.clsDtConfiguration object</returns>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
                    As clsDbConfiguration.clsDtConfiguration
        ' The Try covers the SQL building as well as the query, so a bad parameter name or the
        ' ArgumentException from CheckOrderBy also reaches the catch below and is rewrapped as
        ' ApplicationException.
        Try
            ' Collects one "[Column] = @Column" condition per parameter; the column name is taken
            ' from the parameter name, so each parameter must be named after a column of
            ' [Configuration].
            Dim alParams As New List(Of String)
            ' Contruct [Configuration] select statement
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            
            ' Add parameters to Where clause
            Dim spParam As SqlParameter
            ' A ParamArray called with no parameters gives an empty array, so the loop adds
            ' nothing, no WHERE clause is written, and every row is read (only sorted).
            For Each spParam In aspParams
                ' The leading "@" is required because the same name serves twice: as the
                ' placeholder in the SQL text and, with the "@" removed, as the column name.
                If Not (spParam.ParameterName.StartsWith("@")) Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Example: a parameter named "@StoreID" yields "[StoreID] = @StoreID". Trim
                ' removes "@" from both ends of the name, not only the first one.
                alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' All conditions must hold at once. For example, "@StoreID" and "@ID" give " WHERE
            ' [StoreID] = @StoreID AND [ID] = @ID". The ORDER BY is appended after this, so the
            ' clauses stay in valid SQL order.
            If alParams.Count > 0 Then strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            
            ' Append ORDER BY clause
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Fill the DataSet.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Fifteen seconds is the limit for the whole query; the same value is used by
                ' every reader here, and a timeout surfaces through the catch as
                ' ApplicationException.
                cmdToExecute.CommandTimeout = 15
                ' The same parameter objects are attached to the command, so every placeholder
                ' written into the WHERE clause has a matching parameter by construction.
                cmdToExecute.Parameters.AddRange(aspParams)
                
                ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
                ' afterwards, so the caller may pass the connection either open or closed.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Dim dtToReturn As New clsDtConfiguration
                    ' Rows are loaded into the typed table's columns by name; when no row matches,
                    ' the table comes back empty rather than Nothing.
                    daToExecute.Fill(dtToReturn)
                    Return dtToReturn
                End Using
            
            End Using
        
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so it is never hidden inside an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' The wrapper keeps the original exception as InnerException and copies its message
            ' into the text, so the SQL Server error stays visible to callers.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Read records from [Configuration] where search condition is LIKE AND argument as typed DataTable.
    ''' </summary>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <param name="aspParams">Array of SqlParameter for the where clause</param>
    ''' <returns>clsDbConfiguration.clsDtConfiguration object</returns>
    Friend Shared Function GetDataTableLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
                    As clsDbConfiguration.clsDtConfiguration
        ' Unlike the other filtered readers, this one adds no ORDER BY, so row order is whatever
        ' the server returns.
        Try
            Dim alParams As New List(Of String)
            ' Contruct [Configuration] select statement
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            
            ' Add parameters to Where clause
            Dim spParam As SqlParameter
            ' Each parameter becomes one condition, exactly as in GetDataTableSort; only the
            ' comparison operator differs by value type.
            For Each spParam In aspParams
                ' The same "@" rule applies here, because the name is again used both as the
                ' placeholder and as the column.
                If Not (spParam.ParameterName.StartsWith("@")) Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A String value is compared with LIKE, so the caller puts wildcards in the value
                ' itself. For example, "@StoreName" = "Main%" gives "[StoreName] LIKE @StoreName"
                ' and matches names starting with "Main". A value with no wildcard characters
                ' behaves much like equality.
                If TypeOf spParam.Value Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Any other value, such as a number or a date, uses "=". A DBNull value takes
                    ' this branch too, and under SQL Server's default ANSI_NULLS setting "= NULL"
                    ' matches no row.
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Mixed conditions are joined with AND. For example, "@StoreName" = "Main%" with "@ID"
            ' = 1 gives " WHERE [StoreName] LIKE @StoreName AND [ID] = @ID".
            If alParams.Count > 0 Then strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            
            ' Fill the DataSet.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit as the other readers.
                cmdToExecute.CommandTimeout = 15
                ' The values, including any wildcards, go to the server as parameters, not as SQL
                ' text.
                cmdToExecute.Parameters.AddRange(aspParams)
                
                ' Fill opens and closes the connection itself when it is handed a closed one.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Dim dtToReturn As New clsDtConfiguration
                    ' An empty table is returned when nothing matches.
                    daToExecute.Fill(dtToReturn)
                    Return dtToReturn
                End Using
            
            End Using
        
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in the other readers.
            Throw
        Catch ex As Exception
            ' The original exception stays available as InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function
    
    ''' <summary>
    ''' Read records from [Configuration] where search condition is LIKE AND argument as typed DataTable.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to order by including ASC or DESC after field name</param>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <param name="aspParams">Array of SqlParameter for the where clause</param>
    ''' <returns>clsDbConfiguration.clsDtConfiguration object</returns>
    Friend Shared Overloads Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
                    As clsDbConfiguration.clsDtConfiguration
        ' Combines the LIKE/equality filter of GetDataTableLike with the validated ORDER BY of
        ' GetDataTableSort. The WHERE clause is built first and CheckOrderBy runs next, so an
        ' invalid sort list fails before any command is created or sent.
        Try
            Dim alParams As New List(Of String)
            ' Contruct [Configuration] select statement
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            
            ' Add parameters to Where clause
            Dim spParam As SqlParameter
            ' One condition per parameter; an empty parameter list leaves the query unfiltered but
            ' still sorted.
            For Each spParam In aspParams
                ' The "@" prefix is required because the name doubles as the column name.
                If Not (spParam.ParameterName.StartsWith("@")) Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Strings use LIKE with caller-supplied wildcards. For example, "@StoreCity" =
                ' "%ville" matches cities ending in "ville".
                If TypeOf spParam.Value Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, such as numeric IDs, compare with "=".
                    alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Conditions are joined with AND; the ORDER BY added next follows the WHERE clause.
            If alParams.Count > 0 Then strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            
            ' Append ORDER BY clause
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Fill the DataSet.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit as the other readers.
                cmdToExecute.CommandTimeout = 15
                ' The parameters supply the values for the placeholders written in the loop above.
                cmdToExecute.Parameters.AddRange(aspParams)
                
                ' The adapter handles opening and closing the connection when it is closed.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Dim dtToReturn As New clsDtConfiguration
                    ' The rows arrive in the order requested by the validated ORDER BY list.
                    daToExecute.Fill(dtToReturn)
                    Return dtToReturn
                End Using
            
            End Using
        
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged.
            Throw
        Catch ex As Exception
            ' Other failures are wrapped with the original kept as InnerException, including an
            ' ArgumentException raised by CheckOrderBy.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function


#End Region

#Region " Read Records From Configuration By PrimaryKey As Typed DataTable "
    ''' <summary>
    ''' Read records from [Configuration] by Primary Key(s).
    ''' </summary>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <returns>clsDbConfiguration.clsDtConfiguration object</returns>
    Friend Shared Overloads Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32) _
                    As clsDbConfiguration.clsDtConfiguration
        ' Filters on the ID column alone with a fixed condition, so no parameter-name checks are
        ' needed. The result holds every row whose ID equals intID, and it is an empty table when
        ' there is none.
        Try
            ' The condition is part of the constant SQL text; only the value travels as a
            ' parameter.
            Dim strCommand As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"

            ' Get record(s)
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                ' Same 15-second limit as the other readers.
                cmdToExecute.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, which maps to int.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                
                ' Fill opens and closes the connection if it is not already open.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Dim dtToReturn As New clsDtConfiguration
                    ' The table has zero rows when no record carries that ID.
                    daToExecute.Fill(dtToReturn)
                    Return dtToReturn
                End Using
            
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are not wrapped.
            Throw
        Catch ex As Exception
            ' Errors are wrapped with the inner exception kept.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Read records from [Configuration] by Primary Key(s), sorted as instructed.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to order by including ASC or DESC after field name</param>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <returns>clsDbConfiguration.clsDtConfiguration object</returns>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32) _
                    As clsDbConfiguration.clsDtConfiguration
        ' The ID filter is the same as in GetDataTable; an ORDER BY is added, and it only affects
        ' the result when more than one row shares the ID.
        Try
            ' CheckOrderBy runs while this string is built, so an invalid list throws before the
            ' command exists. That ArgumentException then reaches the catch below and is wrapped.
            Dim strCommand As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

            ' Get record(s)
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                ' Same 15-second limit as the other readers.
                cmdToExecute.CommandTimeout = 15
                ' The single parameter matches the one @ID placeholder in the SQL text.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                
                ' The adapter manages the connection state when the connection is closed.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Dim dtToReturn As New clsDtConfiguration
                    ' An empty table is returned when no row has the ID.
                    daToExecute.Fill(dtToReturn)
                    Return dtToReturn
                End Using
            
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through.
            Throw
        Catch ex As Exception
            ' Failures are wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region " Read Records From Configuration As Strongly Typed DataSet "
    ''' <summary>
    ''' Read records from [Configuration] as strongly typed DataSet.
    ''' </summary>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <returns>clsDsConfiguration object</returns>
    Friend Shared Overloads Function GetDataSet( _
            ByVal scConnection As SqlConnection) As clsDsConfiguration
        ' Reads the whole table, unfiltered and unsorted, into the typed DataSet.
        Try
            ' There is no WHERE or ORDER BY, so every row is returned in server order.
            Dim strCommand As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            ' Get records and fill DataSet.
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                ' Same 15-second limit as the other readers.
                cmdToExecute.CommandTimeout = 15
                ' Fill opens and closes a closed connection on its own.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    ' A new typed DataSet is made per call, so callers never share result objects.
                    Dim dsToReturn As New clsDsConfiguration
                    ' The source table name "Configuration" decides which table in the DataSet
                    ' receives the rows. With no table mappings set, the rows go to the DataSet
                    ' table of that same name, or to a new table created under that name.
                    daToExecute.Fill(dsToReturn, "Configuration")
                    Return dsToReturn
                End Using
            
            End Using
        
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged.
            Throw
        Catch ex As Exception
            ' The message names GetDataSet, and the original exception is kept as InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Read records from [Configuration] as strongly typed DataSet, sorted as instructed.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to order by including ASC or DESC after field name</param>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <returns>clsDsConfiguration object</returns>
    Friend Shared Overloads Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection) As clsDsConfiguration
        ' Reads every row into the typed DataSet, sorted by a list that CheckOrderBy has accepted.
        Try
            ' Validation happens while the SQL text is built, so a rejected list never reaches the
            ' server.
            Dim strCommand As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] ORDER BY " & CheckOrderBy(strOrderBy)

            ' Get records and fill DataSet.
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                ' Same 15-second limit as the other readers.
                cmdToExecute.CommandTimeout = 15
                ' The adapter manages opening and closing the connection when it is closed.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Dim dsToReturn As New clsDsConfiguration
                    ' The rows land in the DataSet table named "Configuration", in the requested
                    ' order.
                    daToExecute.Fill(dsToReturn, "Configuration")
                    Return dsToReturn
                End Using
            
            End Using
        
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are not wrapped.
            Throw
        Catch ex As Exception
            ' Other errors, including a rejected ORDER BY list, come back as ApplicationException
            ' with the inner exception kept.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Read records from [Configuration] as strongly typed DataSet, filtered as instructed.
    ''' </summary>
    ''' <param name="scConnection">Connection to use for the read</param>
    ''' <param name="aspParams">Array of SqlParameter for the where clause</param>
    ''' <returns>clsDsConfiguration object</returns>
    Friend Shared Overloads Function GetDataSet( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsConfiguration
        ' When only a connection is passed, Visual Basic overload resolution prefers the
        ' GetDataSet overload without a ParamArray. The result is the same either way, because an
        ' empty list adds no WHERE clause.
        Try
            ' One "[Column] = @Column" fragment is collected per parameter, as in
            ' GetDataTableSort.
            Dim alParams As New List(Of String)
            ' Contruct [Configuration] select statement
            Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"
            
            ' Add parameters to Where clause
            Dim spParam As SqlParameter
            ' Only equality is used here; string values are not switched to LIKE as they are in
            ' the Like readers.
            For Each spParam In aspParams
                ' The "@" check guards the double use of the name as placeholder and as column.
                If Not (spParam.ParameterName.StartsWith("@")) Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Example: "@StoreState" gives "[StoreState] = @StoreState".
                alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Conditions are joined with AND, and no ORDER BY follows, so rows come back in server
            ' order.
            If alParams.Count > 0 Then strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            
            ' Fill the DataSet.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit as the other readers.
                cmdToExecute.CommandTimeout = 15
                ' Attaches the values that the placeholders in the WHERE clause refer to.
                cmdToExecute.Parameters.AddRange(aspParams)
                
                ' Fill opens and closes the connection when it is handed a closed one.
                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Dim dsToReturn As New clsDsConfiguration
                    ' The rows go to the DataSet table named "Configuration", which is empty when
                    ' nothing matches.
                    daToExecute.Fill(dsToReturn, "Configuration")
                    Return dsToReturn
                End Using
            
            End Using
        
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged.
            Throw
        Catch ex As Exception
            ' Other failures are wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data " & _
                    "from table ""Configuration"": " & ex.Message, ex)
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Accept an ORDER BY list only if it holds column names, each optionally followed by ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to order by including ASC or DESC after field name</param>
    ''' <returns>The unchanged ORDER BY list</returns>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Accepts names made only of word characters, optionally in square brackets, each
        ' optionally followed by ASC or DESC in any letter case, with commas between them. For
        ' example, "[StoreName] desc, ID" passes. "StoreName; DROP" fails on the ";",
        ' "dbo.StoreName" fails on the ".", and an empty or blank string fails because at least
        ' one name is required. The check does not confirm that a column exists; the server
        ' reports an unknown name when the query runs.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, _
                "^\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?)*\s*$", _
                RegexOptions.IgnoreCase) Then
            ' Nothing is rejected here as well, since it would otherwise produce "ORDER BY " with
            ' nothing after it. The rejected text is included in the message.
            Throw New ArgumentException("Invalid ORDER BY list: " & strOrderBy)
        End If
        ' The caller's string is returned unchanged, including brackets and surrounding spaces, so
        ' the SQL text holds exactly what passed the pattern.
        Return strOrderBy
    End Function

End Class
