' Reads rows of the Configuration table into a new clsDsConfiguration typed dataset, using a
' connection and optional transaction that the caller supplies, so a read inside a transaction
' sees that transaction's uncommitted work. Every method issues one SELECT of the same fixed
' column list and differs only in how it narrows or orders the rows: a validated ORDER BY text, a
' WHERE built from SqlParameter names using = or LIKE, or a single ID. The methods are Shared,
' keep no state between calls and call no other method here. Any failure other than a thread abort
' comes back as an ApplicationException whose inner exception is the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbConfiguration

#Region "     GetDataSet() Methods"

#Region "        GetDataSetSort() Method"

    '' <summary>
    '' Loads the Configuration table into a DataSet. Data is returned ordered by the specified string.
    ''
    '' WARNING: do not write this to a DataGridView as the user may change the data.
    '' </summary>
    '' <param name="strOrderBy"></param>
    '' <param name="scConnection"></param>
    '' <param name="stTransaction"></param>
    '' <returns>DataSet containing requested data</returns>
    Friend Overloads Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsConfiguration
        ' Assigned only inside the Try. Every failure path ends in a Throw, so the Return below is
        ' reached only after a successful Fill.
        Dim dsData As clsDsConfiguration

        ' The Try covers the sort check as well as the query, so a rejected sort text also leaves
        ' through the general handler at the end.
        Try
            ' The sort text is spliced into the SQL, so it is limited to a comma-separated list
            ' of plain, bracketed or dotted column names, each optionally followed by ASC or
            ' DESC. "[StoreName] DESC, [ID]" passes, but anything else is rejected before a
            ' command is created. An empty or Nothing value skips the check and the ORDER BY.
            If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' A sort made only of spaces passes the regex check above, because every part of the
            ' pattern is optional. IsNullOrWhiteSpace then leaves out the ORDER BY, so it acts the
            ' same as Nothing. Without ORDER BY the server returns rows in no guaranteed order.
            ' The valid text "StoreName DESC" ends the query with " FROM [Configuration] ORDER BY
            ' StoreName DESC".
            Dim strSQL As String =
                "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate]" &
                ", [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase]" &
                ", [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState]" &
                ", [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1]" &
                ", [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays]" &
                ", [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee]" &
                ", [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule]" &
                ", [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID]" &
                ", [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer]" &
                ", [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4]" &
                ", [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber]" &
                ", [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany]" &
                ", [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory]" &
                ", [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength]" &
                ", [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost]" &
                ", [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]" &
                If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

            ' Passing stTransaction enlists the command in that transaction, and the transaction
            ' must belong to scConnection. ADO.NET refuses to run a command on a connection with a
            ' pending transaction unless that transaction is set here. When the transaction is
            ' Nothing and the connection is closed, Fill opens the connection and closes it again
            ' afterward.
            Using cmdSq As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout in seconds
                cmdSq.CommandTimeout = 15

                ' Load related records from Configuration
                Using sdaAdapt As New SqlDataAdapter(cmdSq)
                    ' A new dataset is made on each call, so no two callers share tables and
                    ' nothing is cached between calls.
                    dsData = New clsDsConfiguration
                    ' Fill loads the reader's rows into the dataset table named "Configuration". A
                    ' query with no matching rows leaves that table empty, and the dataset is
                    ' still returned rather than Nothing.
                    sdaAdapt.Fill(dsData, "Configuration")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes on as itself instead of being wrapped by the general handler
            ' below.
            Throw
        Catch ex As Exception
            ' Every other error is wrapped again with the table name in the message. This includes
            ' the ApplicationException from a rejected sort text and a SqlException from the
            ' server or from a timeout. The original error stays in InnerException for callers
            ' that need its type or number.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

#End Region

#Region "        GetDataSet() Methods With SqlParameter() Arguments"

    '' <summary>
    '' Loads filtered data from the Configuration table into a dataset.
    ''
    '' WARNING: do not write this to a DataGridView as the user may change the data.
    '' </summary>
    '' <param name="scConnection"></param>
    '' <param name="stTransaction"></param>
    '' <param name="aspParams">Parameters to WHERE</param>
    '' <returns>DataSet containing requested data</returns>
    Friend Overloads Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsConfiguration
        ' Follows the same rule as in GetDataSetSort: it is set only after a successful Fill.
        Dim dsData As clsDsConfiguration

        Try

            ' Holds one condition per parameter. The conditions are joined with AND, so a row is
            ' returned only if it satisfies all of them.
            Dim lstWhere As New List(Of String)
            ' This is the same column list used by every method in this file. A column added to
            ' the table reaches the dataset only if it is added to each of these SELECT strings.
            Dim strSQL As String =
                    "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate]" &
                    ", [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase]" &
                    ", [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState]" &
                    ", [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1]" &
                    ", [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays]" &
                    ", [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee]" &
                    ", [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule]" &
                    ", [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID]" &
                    ", [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer]" &
                    ", [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4]" &
                    ", [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber]" &
                    ", [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany]" &
                    ", [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory]" &
                    ", [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength]" &
                    ", [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost]" &
                    ", [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            ' aspParams is an empty array when the caller passes no parameters, which gives no
            ' WHERE and returns the whole table. An explicit Nothing instead makes the loop throw,
            ' and the handler below wraps that error.
            For Each spParam As SqlParameter In aspParams
                ' The parameter name serves as both the column name and the placeholder, so it
                ' must start with '@'. A Nothing name also fails here, because StartsWith is
                ' called on it.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends, so "@StoreID" becomes the condition "[StoreID]
                ' = @StoreID". The column is bracketed, while the placeholder keeps its '@' so SQL
                ' Server binds it to the parameter of the same name.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' This check stops an empty list from producing a bare " WHERE " with no condition
            ' after it.
            If lstWhere.Count > 0 Then
                ' Two parameters, @StoreID and @TaxSystem, give " WHERE [StoreID] = @StoreID AND
                ' [TaxSystem] = @TaxSystem".
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The same SqlParameter objects that named the conditions are attached to this
            ' command, so each placeholder gets its value. ADO.NET rejects a SqlParameter that
            ' already belongs to another command's Parameters, so callers pass new parameter
            ' objects on each call.
            Using cmdSq As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout in seconds
                cmdSq.CommandTimeout = 15

                ' Load parameters into SQL command object
                cmdSq.Parameters.AddRange(aspParams)

                ' Load related records from Configuration
                Using sdaAdapt As New SqlDataAdapter(cmdSq)
                    ' The dataset is created inside the Using blocks, but it holds its rows in
                    ' memory. It stays usable after the adapter and command are disposed.
                    dsData = New clsDsConfiguration
                    sdaAdapt.Fill(dsData, "Configuration")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

#End Region

#Region "        GetDataSetSort() Methods With SqlParameter Arguments"

    '' <summary>
    '' Loads filtered, sorted data from the Configuration table into a dataset.
    ''
    '' WARNING: do not write this to a DataGridView as the user may change the data.
    '' </summary>
    '' <param name="strOrderBy">String to order records by (comma delimited)</param>
    '' <param name="scConnection"></param>
    '' <param name="stTransaction"></param>
    '' <param name="aspParams">Parameters to WHERE</param>
    '' <returns>DataSet containing requested data</returns>
    Friend Overloads Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsConfiguration
        ' A call with no parameters binds to the three-argument GetDataSetSort instead of this
        ' overload, because VB prefers a candidate that needs no ParamArray expansion. In that
        ' case both overloads build the same SQL.
        Dim dsData As clsDsConfiguration

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String =
                    "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate]" &
                    ", [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase]" &
                    ", [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState]" &
                    ", [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1]" &
                    ", [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays]" &
                    ", [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee]" &
                    ", [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule]" &
                    ", [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID]" &
                    ", [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer]" &
                    ", [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4]" &
                    ", [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber]" &
                    ", [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany]" &
                    ", [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory]" &
                    ", [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength]" &
                    ", [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost]" &
                    ", [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            ' Parameters are handled as in GetDataSet: each name becomes an equality test, so
            ' "@StoreState" yields "[StoreState] = @StoreState".
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The sort text is checked against the same pattern as in the first GetDataSetSort.
            ' Text such as "StoreName + 1" fails and throws before any command is created.
            If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' ORDER BY is appended after the WHERE because SQL requires that order. With
            ' "@StoreID" and "StoreName DESC", the query ends in " WHERE [StoreID] = @StoreID
            ' ORDER BY StoreName DESC". A whitespace-only sort passes the check above but adds
            ' nothing here.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            ' The query runs in the caller's transaction with a 15-second limit, like the other
            ' methods. A timeout surfaces as a SqlException, which the handler below wraps.
            Using cmdSq As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout in seconds
                cmdSq.CommandTimeout = 15

                ' Load parameters into SQL command object
                cmdSq.Parameters.AddRange(aspParams)

                ' Load related records from Configuration
                Using sdaAdapt As New SqlDataAdapter(cmdSq)
                    dsData = New clsDsConfiguration
                    sdaAdapt.Fill(dsData, "Configuration")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

#End Region

#Region "        GetDataSetLike() Method"

    '' <summary>
    '' Loads filtered data from the Configuration table into a dataset. This method
    '' uses the LIKE comparison operator against all parameters of type String. All other parameter types
    '' use an exact match, '='.
    ''
    '' WARNING: do not write this to a DataGridView as the user may change the data.
    '' </summary>
    '' <param name="scConnection"></param><param name="stTransaction"></param>
    '' <param name="aspParams">Parameters to WHERE</param>
    '' <returns>DataSet containing requested data</returns>
    Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsConfiguration
        Dim dsData As clsDsConfiguration

        Try

            ' Each entry becomes one condition. With no parameters there is no WHERE at all, and
            ' the whole table is returned.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String =
                    "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate]" &
                    ", [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase]" &
                    ", [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState]" &
                    ", [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1]" &
                    ", [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays]" &
                    ", [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee]" &
                    ", [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule]" &
                    ", [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID]" &
                    ", [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer]" &
                    ", [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4]" &
                    ", [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber]" &
                    ", [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany]" &
                    ", [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory]" &
                    ", [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength]" &
                    ", [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost]" &
                    ", [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The operator is chosen by the runtime type of Value, not by SqlDbType. A String
                ' value gets LIKE, and anything else, including Nothing or DBNull.Value, gets =.
                If TypeOf spParam.Value Is String Then
                    ' LIKE adds no wildcards of its own, so the caller puts % or _ in the value.
                    ' "Main%" matches "Main Street", while a plain "Main" behaves much like an
                    ' equality test.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values use = exactly as in GetDataSet. A DBNull.Value here never
                    ' matches a NULL column, because = against NULL is not true under SQL Server's
                    ' default ANSI_NULLS setting.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdSq As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout in seconds
                cmdSq.CommandTimeout = 15

                ' Load parameters into SQL command object
                cmdSq.Parameters.AddRange(aspParams)

                ' Load related records from Configuration
                Using sdaAdapt As New SqlDataAdapter(cmdSq)
                    dsData = New clsDsConfiguration
                    sdaAdapt.Fill(dsData, "Configuration")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

#End Region

#Region "        GetDataSetLikeSort() Method"

    '' <summary>
    '' Loads filtered, sorted data from the Configuration table into a dataset. This method
    '' uses the LIKE comparison operator against all parameters of type String. All other parameter types
    '' use an exact match, '='.
    ''
    '' WARNING: do not write this to a DataGridView as the user may change the data.
    '' </summary>
    '' <param name="strOrderBy">String to order records by (comma delimited)</param>
    '' <param name="scConnection"></param><param name="stTransaction"></param>
    '' <param name="aspParams">Parameters to WHERE</param>
    '' <returns>DataSet containing requested data</returns>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsConfiguration
        Dim dsData As clsDsConfiguration

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String =
                    "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate]" &
                    ", [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase]" &
                    ", [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState]" &
                    ", [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1]" &
                    ", [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays]" &
                    ", [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee]" &
                    ", [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule]" &
                    ", [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID]" &
                    ", [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer]" &
                    ", [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4]" &
                    ", [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber]" &
                    ", [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany]" &
                    ", [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory]" &
                    ", [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength]" &
                    ", [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost]" &
                    ", [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The same LIKE-or-= rule applies as in GetDataSetLike. With "@StoreName" set to
                ' "North%" and an Integer "@StoreID", the conditions are "[StoreName] LIKE
                ' @StoreName" and "[StoreID] = @StoreID".
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The sort is validated after the WHERE is built but before any command exists, so a
            ' bad sort never reaches the database.
            If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' ORDER BY is appended last, after the WHERE, as in GetDataSetSort.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            Using cmdSq As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout in seconds
                cmdSq.CommandTimeout = 15

                ' Load parameters into SQL command object
                cmdSq.Parameters.AddRange(aspParams)

                ' Load related records from Configuration
                Using sdaAdapt As New SqlDataAdapter(cmdSq)
                    dsData = New clsDsConfiguration
                    sdaAdapt.Fill(dsData, "Configuration")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

#End Region

#End Region

    '' <summary>
    '' Loads a clsDsConfiguration object with data matching the argument.
    ''
    '' WARNING: do not write this to a DataGridView as the user may change the data.
    '' </summary>
    '' <param name="scConnection"></param><param name="stTransaction"></param>
    '' <param name="intID">ID of record to load</param>
    '' <returns>DataSet containing requested data</returns>
    Friend Overloads Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsConfiguration
        Dim dsData As clsDsConfiguration

        Try

            ' The [ID] filter is fixed in the text, and its value is passed only through @ID. No
            ' caller text is spliced into the SQL in this method.
            Dim strSQL As String =
                    "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate]" &
                    ", [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase]" &
                    ", [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState]" &
                    ", [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1]" &
                    ", [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays]" &
                    ", [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee]" &
                    ", [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule]" &
                    ", [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID]" &
                    ", [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer]" &
                    ", [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4]" &
                    ", [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber]" &
                    ", [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany]" &
                    ", [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory]" &
                    ", [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength]" &
                    ", [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost]" &
                    ", [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]" &
                    " WHERE [ID] = @ID"

            ' AddWithValue infers the SQL type Int from the Integer argument. An ID with no
            ' matching row gives an empty Configuration table, not an error.
            Using cmdSq As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout in seconds
                cmdSq.CommandTimeout = 15

                ' Load parameters into SQL command object
                cmdSq.Parameters.AddWithValue("@ID", intID)

                ' Load related records from Configuration
                Using sdaAdapt As New SqlDataAdapter(cmdSq)
                    dsData = New clsDsConfiguration
                    sdaAdapt.Fill(dsData, "Configuration")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

    '' <summary>
    '' Loads a clsDsConfiguration with information for a specific Configuration.
    '' </summary>
    '' <param name="scConnection"></param><param name="stTransaction"></param>
    '' <param name="intID">ID of record to load</param>
    '' <returns>DataSet containing requested record</returns>
    Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsConfiguration
        ' GetRecord runs the same query with the same parameter as the ID overload of GetDataSet
        ' and returns its result the same way. The two differ only in the method name shown in the
        ' error message.
        Dim dsData As clsDsConfiguration

        Try
            Dim strSQL As String =
                    "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate]" &
                    ", [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase]" &
                    ", [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState]" &
                    ", [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1]" &
                    ", [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays]" &
                    ", [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee]" &
                    ", [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule]" &
                    ", [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID]" &
                    ", [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer]" &
                    ", [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4]" &
                    ", [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber]" &
                    ", [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany]" &
                    ", [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory]" &
                    ", [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength]" &
                    ", [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost]" &
                    ", [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]" &
                    " WHERE [ID] = @ID"

            Using cmdSq As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout in seconds
                cmdSq.CommandTimeout = 15

                ' Load parameters into SQL command object
                cmdSq.Parameters.AddWithValue("@ID", intID)

                ' Load related records from Configuration
                Using sdaAdapt As New SqlDataAdapter(cmdSq)
                    dsData = New clsDsConfiguration
                    sdaAdapt.Fill(dsData, "Configuration")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message names GetRecord, so a caller can tell a failure here from one in the ID
            ' overload of GetDataSet.
            Throw New ApplicationException("clsDbConfiguration.GetRecord: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

        ' The dataset is returned even when it holds no row. Callers check the Configuration
        ' table's row count rather than testing for Nothing.
        Return dsData

    End Function

End Class
