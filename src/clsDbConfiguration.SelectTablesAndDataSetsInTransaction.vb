' Reads rows from the Configuration table over a connection and transaction the caller supplies,
' and returns them in a clsDtConfiguration table or a clsDsConfiguration set. Every method sends
' the same explicit column list. The filter is one of three kinds: a single integer bound to @ID,
' AND-joined conditions built from a ParamArray of SqlParameter whose names (without '@') become
' column names, or no filter at all. The Like variants compare string values with LIKE and other
' values with '='. The Sort variants append a caller-given ORDER BY list, but only after
' IsValidOrderBy accepts it. Every failure is rethrown as an ApplicationException that keeps the
' original as InnerException, except ThreadAbortException, and no method commits, rolls back or
' disposes the caller's connection or transaction.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbConfiguration

    ''' <summary>
    ''' Create DataTable with records from the Configuration table using additional custom WHERE clause. Records are returned without ORDER BY.
    ''' </summary>
    ''' <param name="aspParams">Variable number of SqlParameter objects whose names and values are used to construct WHERE clause for SELECT SQL statement.</param>
    ''' <returns>DataTable containing records in the Configuration table that match the conditions in the SqlParameter list.</returns>
    ''' <remarks>To be used to retrieve multiple records from table Configuration according to user-specified conditions.</remarks>
    Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                                  ByVal stTransaction As SqlTransaction, _
                                                  ByVal ParamArray aspParams() As SqlParameter) _
                                                  As clsDtConfiguration

        ' The Try covers building the SQL text as well as running it. So the parameter-name check
        ' inside the loop below is caught by the generic handler. It reaches the caller wrapped,
        ' with the "Parameter name missing" text after the "Error retrieving data" prefix.
        Try

            ' Holds one condition per parameter, in the order the caller passed them, and that
            ' order becomes the order of the AND terms.
            Dim slstClauses As New List(Of String)
            ' The column list is repeated word for word in every method here, so a column added or
            ' removed in one copy must be changed in all of them to keep the result shapes the
            ' same. The FROM text has no trailing space because the WHERE text appended below
            ' brings its own leading space.
            Dim strSql As String = "SELECT " & _
                "[AccountDefaultID], " & _
                "[AccountMonthlyClosingDay], " & _
                "[CostUpdateMethod], " & _
                "[HQCreationDate], " & _
                "[LastBackupMessage], " & _
                "[LastUpdated], " & _
                "[LayawayDeposit], " & _
                "[LimitItem], " & _
                "[LimitPurchase], " & _
                "[LimitTimeFrame], " & _
                "[LimitType], " & _
                "[SerialNumber], " & _
                "[StoreCountry], " & _
                "[StoreID], " & _
                "[StoreState], " & _
                "[SyncID], " & _
                "[TaxSystem], " & _
                "[VATRegistrationNumber], " & _
                "[ID], " & _
                "[StoreName], " & _
                "[StoreAddress1], " & _
                "[StoreAddress2], " & _
                "[StoreCity], " & _
                "[StoreZip], " & _
                "[StorePhone], " & _
                "[StoreFax], " & _
                "[QuoteExpirationDays], " & _
                "[BackOrderExpirationDays], " & _
                "[LayawayExpirationDays], " & _
                "[WorkOrderDueDays], " & _
                "[LayawayFee], " & _
                "[ReceiptCount], " & _
                "[ReceiptCount2], " & _
                "[EDCTimeout], " & _
                "[WorkOrderDeposit], " & _
                "[PriceCalculationRule], " & _
                "[Options], " & _
                "[StoreEmail], " & _
                "[TaxBasis], " & _
                "[TaxField], " & _
                "[ItemTaxID], " & _
                "[DBTimeStamp], " & _
                "[DefaultTenderID], " & _
                "[Options2], " & _
                "[VoucherExpirationDays], " & _
                "[EnableGlobalCustomers], " & _
                "[DefaultGlobalCustomer], " & _
                "[SoftwareValidation1], " & _
                "[SoftwareValidation2], " & _
                "[SoftwareValidation3], " & _
                "[SoftwareValidation4], " & _
                "[SoftwareValidation5], " & _
                "[VATDetailID], " & _
                "[Options3], " & _
                "[Options4], " & _
                "[NextAutoAccountNumber], " & _
                "[AccountingInterface], " & _
                "[BillPostingAccount], " & _
                "[AccountingFilename], " & _
                "[AccountingCompany], " & _
                "[PasswordExpireCheck], " & _
                "[PasswordWillExpire], " & _
                "[ReminderPeriod], " & _
                "[KeepPasswordHistory], " & _
                "[AccountLockedCheck], " & _
                "[LockOutAttempts], " & _
                "[LockOutPeriod], " & _
                "[ComplexityRequired], " & _
                "[PasswordLength], " & _
                "[NoOfUpperCase], " & _
                "[NoOfNumeric], " & _
                "[NoOfSpecialChar], " & _
                "[DefaultDistributionMethod], " & _
                "[UseLandedCost], " & _
                "[BackorderDeposit], " & _
                "[NumberFormat], " & _
                "[NextNumber], " & _
                "[useAutonumberConfig] " & _
                "FROM [Configuration]"

            ' Called with no parameters, VB passes an empty array, the loop does nothing and every
            ' row is returned. Passing Nothing for the array instead fails in For Each and comes
            ' back as the wrapped ApplicationException.
            For Each spmParam As SqlParameter In aspParams
                ' The name must keep its '@' because the same string serves as the placeholder in
                ' the SQL text and as the name the value is bound to. Without it, the text after
                ' '=' would be read as a column name rather than as a parameter.
                If Not spmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spmParam.ParameterName)
                End If
                ' Trim removes '@' from both ends to get the column name, so "@StoreID" gives
                ' "[StoreID] = @StoreID". The stripped name must match a Configuration column
                ' exactly, or SQL Server rejects the statement as an invalid column and the error
                ' comes back wrapped. A DBNull.Value gives an '=' test that matches no row under
                ' the default ANSI_NULLS setting.
                slstClauses.Add("[" & spmParam.ParameterName.Trim("@"c) & "] = " & spmParam.ParameterName)
            Next

            ' This guard keeps a bare " WHERE " out of the statement when there are no conditions,
            ' which SQL Server would reject as a syntax error.
            If slstClauses.Count > 0 Then
                ' For example, parameters @StoreID and @StoreName give " WHERE [StoreID] =
                ' @StoreID AND [StoreName] = @StoreName", so a row must meet every condition to be
                ' returned.
                strSql &= " WHERE " & Join(slstClauses.ToArray(), " AND ")
            End If

            ' The command runs inside stTransaction. It must be the transaction open on
            ' scConnection, or Nothing when that connection has no pending transaction, or
            ' SqlClient refuses to execute the command.
            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' The timeout is fifteen seconds, half the SqlCommand default of thirty. A slower
                ' query raises a SqlException, which the handler below wraps.
                scmCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, so their declared types,
                ' sizes and values are sent unchanged. A parameter that already belongs to another
                ' command's collection cannot be added here, so each call needs parameter objects
                ' not used elsewhere.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    ' Assigning to the function name sets the return value before the fill runs.
                    ' If Fill throws, the Catch rethrows, so a partly filled table never reaches
                    ' the caller.
                    GetDataTable = New clsDtConfiguration
                    ' Fill maps result columns to the table's columns by name and appends the
                    ' rows. It opens scConnection only if the connection is closed and then closes
                    ' it again, and it leaves an already open connection open.
                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it keeps its own type instead of being
            ' wrapped by the generic handler below.
            Throw
        Catch ex As Exception
            ' Every other failure, including the name check above, is wrapped with the method
            ' prefix and the original message. The original exception is kept as InnerException,
            ' so its stack trace and SqlException details stay reachable.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTable

    ''' <summary>
    ''' Create DataTable with records from the Configuration table using additional custom WHERE clause and specified ORDER BY fields.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to specify sort order of returned records used to construct ORDER BY clause for SELECT SQL statement.</param>
    ''' <param name="aspParams">Variable number of SqlParameter objects whose names and values are used to construct WHERE clause for SELECT SQL statement.</param>
    ''' <returns>DataTable containing records in the Configuration table that match the conditions in the SqlParameter list.</returns>
    ''' <remarks>To be used to retrieve multiple records from table Configuration according to user-specified conditions.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                                      ByVal scConnection As SqlConnection, _
                                                      ByVal stTransaction As SqlTransaction, _
                                                      ByVal ParamArray aspParams() As SqlParameter) _
                                                      As clsDtConfiguration

        ' This follows the unsorted parameter overload step by step, with a check of strOrderBy
        ' and an ORDER BY clause after the WHERE text.
        Try

            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[AccountDefaultID], " & _
                "[AccountMonthlyClosingDay], " & _
                "[CostUpdateMethod], " & _
                "[HQCreationDate], " & _
                "[LastBackupMessage], " & _
                "[LastUpdated], " & _
                "[LayawayDeposit], " & _
                "[LimitItem], " & _
                "[LimitPurchase], " & _
                "[LimitTimeFrame], " & _
                "[LimitType], " & _
                "[SerialNumber], " & _
                "[StoreCountry], " & _
                "[StoreID], " & _
                "[StoreState], " & _
                "[SyncID], " & _
                "[TaxSystem], " & _
                "[VATRegistrationNumber], " & _
                "[ID], " & _
                "[StoreName], " & _
                "[StoreAddress1], " & _
                "[StoreAddress2], " & _
                "[StoreCity], " & _
                "[StoreZip], " & _
                "[StorePhone], " & _
                "[StoreFax], " & _
                "[QuoteExpirationDays], " & _
                "[BackOrderExpirationDays], " & _
                "[LayawayExpirationDays], " & _
                "[WorkOrderDueDays], " & _
                "[LayawayFee], " & _
                "[ReceiptCount], " & _
                "[ReceiptCount2], " & _
                "[EDCTimeout], " & _
                "[WorkOrderDeposit], " & _
                "[PriceCalculationRule], " & _
                "[Options], " & _
                "[StoreEmail], " & _
                "[TaxBasis], " & _
                "[TaxField], " & _
                "[ItemTaxID], " & _
                "[DBTimeStamp], " & _
                "[DefaultTenderID], " & _
                "[Options2], " & _
                "[VoucherExpirationDays], " & _
                "[EnableGlobalCustomers], " & _
                "[DefaultGlobalCustomer], " & _
                "[SoftwareValidation1], " & _
                "[SoftwareValidation2], " & _
                "[SoftwareValidation3], " & _
                "[SoftwareValidation4], " & _
                "[SoftwareValidation5], " & _
                "[VATDetailID], " & _
                "[Options3], " & _
                "[Options4], " & _
                "[NextAutoAccountNumber], " & _
                "[AccountingInterface], " & _
                "[BillPostingAccount], " & _
                "[AccountingFilename], " & _
                "[AccountingCompany], " & _
                "[PasswordExpireCheck], " & _
                "[PasswordWillExpire], " & _
                "[ReminderPeriod], " & _
                "[KeepPasswordHistory], " & _
                "[AccountLockedCheck], " & _
                "[LockOutAttempts], " & _
                "[LockOutPeriod], " & _
                "[ComplexityRequired], " & _
                "[PasswordLength], " & _
                "[NoOfUpperCase], " & _
                "[NoOfNumeric], " & _
                "[NoOfSpecialChar], " & _
                "[DefaultDistributionMethod], " & _
                "[UseLandedCost], " & _
                "[BackorderDeposit], " & _
                "[NumberFormat], " & _
                "[NextNumber], " & _
                "[useAutonumberConfig] " & _
                "FROM [Configuration]"

            ' The WHERE text is built exactly as in the unsorted overload. Each parameter name
            ' without '@' is the column, and the conditions are joined with AND.
            For Each spmParam As SqlParameter In aspParams
                If Not spmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spmParam.ParameterName)
                End If
                slstClauses.Add("[" & spmParam.ParameterName.Trim("@"c) & "] = " & spmParam.ParameterName)
            Next

            If slstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(slstClauses.ToArray(), " AND ")
            End If

            ' ORDER BY takes column names as plain text, which cannot be bound as parameters, so
            ' the list is checked here before it is concatenated. Nothing and an empty string also
            ' fail, so this variant always needs a sort list. The check runs before any command
            ' exists, and its exception is wrapped by the Catch like any other.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY field list: " & strOrderBy)
            End If

            ' ORDER BY must follow WHERE in T-SQL, so it is appended last. With "@StoreID" and
            ' strOrderBy "StoreName DESC, ID", the statement ends "WHERE [StoreID] = @StoreID
            ' ORDER BY StoreName DESC, ID".
            strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                ' Values are bound only after the full text, including ORDER BY, is final; the
                ' sort list is part of the text itself, and only the WHERE values travel as
                ' parameters.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTableSort = New clsDtConfiguration
                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures from both the parameter loop and IsValidOrderBy end up here and are wrapped
            ' with the original message kept.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableSort

    ''' <summary>
    ''' Create DataTable with records from the Configuration table using additional custom WHERE clause with LIKE operator for strings. Records are returned without ORDER BY.
    ''' </summary>
    ''' <param name="aspParams">Variable number of SqlParameter objects whose names and values are used to construct WHERE clause for SELECT SQL statement.</param>
    ''' <returns>DataTable containing records in the Configuration table that match the conditions in the SqlParameter list.</returns>
    ''' <remarks>To be used to retrieve multiple records from table Configuration according to user-specified conditions.</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                                      ByVal stTransaction As SqlTransaction, _
                                                      ByVal ParamArray aspParams() As SqlParameter) _
                                                      As clsDtConfiguration

        ' This differs from the unsorted GetDataTable overload only in choosing the comparison
        ' operator for each parameter from the runtime type of its value.
        Try

            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[AccountDefaultID], " & _
                "[AccountMonthlyClosingDay], " & _
                "[CostUpdateMethod], " & _
                "[HQCreationDate], " & _
                "[LastBackupMessage], " & _
                "[LastUpdated], " & _
                "[LayawayDeposit], " & _
                "[LimitItem], " & _
                "[LimitPurchase], " & _
                "[LimitTimeFrame], " & _
                "[LimitType], " & _
                "[SerialNumber], " & _
                "[StoreCountry], " & _
                "[StoreID], " & _
                "[StoreState], " & _
                "[SyncID], " & _
                "[TaxSystem], " & _
                "[VATRegistrationNumber], " & _
                "[ID], " & _
                "[StoreName], " & _
                "[StoreAddress1], " & _
                "[StoreAddress2], " & _
                "[StoreCity], " & _
                "[StoreZip], " & _
                "[StorePhone], " & _
                "[StoreFax], " & _
                "[QuoteExpirationDays], " & _
                "[BackOrderExpirationDays], " & _
                "[LayawayExpirationDays], " & _
                "[WorkOrderDueDays], " & _
                "[LayawayFee], " & _
                "[ReceiptCount], " & _
                "[ReceiptCount2], " & _
                "[EDCTimeout], " & _
                "[WorkOrderDeposit], " & _
                "[PriceCalculationRule], " & _
                "[Options], " & _
                "[StoreEmail], " & _
                "[TaxBasis], " & _
                "[TaxField], " & _
                "[ItemTaxID], " & _
                "[DBTimeStamp], " & _
                "[DefaultTenderID], " & _
                "[Options2], " & _
                "[VoucherExpirationDays], " & _
                "[EnableGlobalCustomers], " & _
                "[DefaultGlobalCustomer], " & _
                "[SoftwareValidation1], " & _
                "[SoftwareValidation2], " & _
                "[SoftwareValidation3], " & _
                "[SoftwareValidation4], " & _
                "[SoftwareValidation5], " & _
                "[VATDetailID], " & _
                "[Options3], " & _
                "[Options4], " & _
                "[NextAutoAccountNumber], " & _
                "[AccountingInterface], " & _
                "[BillPostingAccount], " & _
                "[AccountingFilename], " & _
                "[AccountingCompany], " & _
                "[PasswordExpireCheck], " & _
                "[PasswordWillExpire], " & _
                "[ReminderPeriod], " & _
                "[KeepPasswordHistory], " & _
                "[AccountLockedCheck], " & _
                "[LockOutAttempts], " & _
                "[LockOutPeriod], " & _
                "[ComplexityRequired], " & _
                "[PasswordLength], " & _
                "[NoOfUpperCase], " & _
                "[NoOfNumeric], " & _
                "[NoOfSpecialChar], " & _
                "[DefaultDistributionMethod], " & _
                "[UseLandedCost], " & _
                "[BackorderDeposit], " & _
                "[NumberFormat], " & _
                "[NextNumber], " & _
                "[useAutonumberConfig] " & _
                "FROM [Configuration]"

            ' The leading '@' rule applies to both LIKE and '=' conditions, since the name is the
            ' placeholder in either case.
            For Each spmParam As SqlParameter In aspParams
                If Not spmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spmParam.ParameterName)
                End If
                ' The test looks at the runtime type of Value, not at the parameter's SqlDbType. A
                ' parameter declared as a text type but holding DBNull.Value takes the '=' branch.
                ' A Char or a number always compares with '='.
                If TypeOf spmParam.Value Is String Then
                    ' String values become LIKE patterns, so the caller supplies any wildcards.
                    ' For example, "@StoreName" with "Main%" matches every name starting with
                    ' "Main". A value without % or _ acts like an exact match, and a literal %, _
                    ' or [ in the value is read as pattern syntax.
                    slstClauses.Add("[" & spmParam.ParameterName.Trim("@"c) & "] LIKE " & spmParam.ParameterName)
                Else
                    ' Non-string values such as Integer, Decimal or DateTime keep the exact '='
                    ' match used by GetDataTable.
                    slstClauses.Add("[" & spmParam.ParameterName.Trim("@"c) & "] = " & spmParam.ParameterName)
                End If
            Next

            ' With mixed parameters, such as a string @StoreName and an integer @StoreID, the
            ' result is "[StoreName] LIKE @StoreName AND [StoreID] = @StoreID".
            If slstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(slstClauses.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                ' The pattern itself travels as a parameter value, so its wildcards are applied by
                ' the server without changing the SQL text.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTableLike = New clsDtConfiguration
                    sdaAdapter.Fill(GetDataTableLike)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This wraps failures like the other methods and keeps the original exception as
            ' InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableLike

    ''' <summary>
    ''' Create DataTable with records from the Configuration table using additional custom WHERE clause with LIKE operator for strings and specified ORDER BY fields.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to specify sort order of returned records used to construct ORDER BY clause for SELECT SQL statement.</param>
    ''' <param name="aspParams">Variable number of SqlParameter objects whose names and values are used to construct WHERE clause for SELECT SQL statement.</param>
    ''' <returns>DataTable containing records in the Configuration table that match the conditions in the SqlParameter list.</returns>
    ''' <remarks>To be used to retrieve multiple records from table Configuration according to user-specified conditions.</remarks>
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                                          ByVal scConnection As SqlConnection, _
                                                          ByVal stTransaction As SqlTransaction, _
                                                          ByVal ParamArray aspParams() As SqlParameter) _
                                                          As clsDtConfiguration

        ' This combines the LIKE-or-'=' WHERE text of GetDataTableLike with the checked ORDER BY
        ' of GetDataTableSort. The WHERE text is built first and the sort text is appended after
        ' it.
        Try

            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[AccountDefaultID], " & _
                "[AccountMonthlyClosingDay], " & _
                "[CostUpdateMethod], " & _
                "[HQCreationDate], " & _
                "[LastBackupMessage], " & _
                "[LastUpdated], " & _
                "[LayawayDeposit], " & _
                "[LimitItem], " & _
                "[LimitPurchase], " & _
                "[LimitTimeFrame], " & _
                "[LimitType], " & _
                "[SerialNumber], " & _
                "[StoreCountry], " & _
                "[StoreID], " & _
                "[StoreState], " & _
                "[SyncID], " & _
                "[TaxSystem], " & _
                "[VATRegistrationNumber], " & _
                "[ID], " & _
                "[StoreName], " & _
                "[StoreAddress1], " & _
                "[StoreAddress2], " & _
                "[StoreCity], " & _
                "[StoreZip], " & _
                "[StorePhone], " & _
                "[StoreFax], " & _
                "[QuoteExpirationDays], " & _
                "[BackOrderExpirationDays], " & _
                "[LayawayExpirationDays], " & _
                "[WorkOrderDueDays], " & _
                "[LayawayFee], " & _
                "[ReceiptCount], " & _
                "[ReceiptCount2], " & _
                "[EDCTimeout], " & _
                "[WorkOrderDeposit], " & _
                "[PriceCalculationRule], " & _
                "[Options], " & _
                "[StoreEmail], " & _
                "[TaxBasis], " & _
                "[TaxField], " & _
                "[ItemTaxID], " & _
                "[DBTimeStamp], " & _
                "[DefaultTenderID], " & _
                "[Options2], " & _
                "[VoucherExpirationDays], " & _
                "[EnableGlobalCustomers], " & _
                "[DefaultGlobalCustomer], " & _
                "[SoftwareValidation1], " & _
                "[SoftwareValidation2], " & _
                "[SoftwareValidation3], " & _
                "[SoftwareValidation4], " & _
                "[SoftwareValidation5], " & _
                "[VATDetailID], " & _
                "[Options3], " & _
                "[Options4], " & _
                "[NextAutoAccountNumber], " & _
                "[AccountingInterface], " & _
                "[BillPostingAccount], " & _
                "[AccountingFilename], " & _
                "[AccountingCompany], " & _
                "[PasswordExpireCheck], " & _
                "[PasswordWillExpire], " & _
                "[ReminderPeriod], " & _
                "[KeepPasswordHistory], " & _
                "[AccountLockedCheck], " & _
                "[LockOutAttempts], " & _
                "[LockOutPeriod], " & _
                "[ComplexityRequired], " & _
                "[PasswordLength], " & _
                "[NoOfUpperCase], " & _
                "[NoOfNumeric], " & _
                "[NoOfSpecialChar], " & _
                "[DefaultDistributionMethod], " & _
                "[UseLandedCost], " & _
                "[BackorderDeposit], " & _
                "[NumberFormat], " & _
                "[NextNumber], " & _
                "[useAutonumberConfig] " & _
                "FROM [Configuration]"

            For Each spmParam As SqlParameter In aspParams
                If Not spmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spmParam.ParameterName)
                End If
                ' The same runtime type test as in GetDataTableLike decides the operator. Only
                ' String values get LIKE, and DBNull or non-text values fall through to '='.
                If TypeOf spmParam.Value Is String Then
                    slstClauses.Add("[" & spmParam.ParameterName.Trim("@"c) & "] LIKE " & spmParam.ParameterName)
                Else
                    slstClauses.Add("[" & spmParam.ParameterName.Trim("@"c) & "] = " & spmParam.ParameterName)
                End If
            Next

            If slstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(slstClauses.ToArray(), " AND ")
            End If

            ' An empty or Nothing strOrderBy is rejected, so callers that want no sort use
            ' GetDataTableLike instead.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY field list: " & strOrderBy)
            End If

            ' With "@StoreName" = "Main%" and strOrderBy "StoreName", the statement ends "WHERE
            ' [StoreName] LIKE @StoreName ORDER BY StoreName".
            strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    ' As in the other variants, the table is created just before Fill. A failure
                    ' discards it through the Catch rather than returning it half filled.
                    GetDataTableLikeSort = New clsDtConfiguration
                    sdaAdapter.Fill(GetDataTableLikeSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Validation, SQL and timeout errors all arrive wrapped, with the original exception
            ' as InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableLikeSort

    ''' <summary>
    ''' Create DataTable with records of selected criteria from the Configuration table.
    ''' </summary>
    ''' <param name="intID">Field with same name used for WHERE clause in SELECT SQL statement.</param>
    ''' <returns>DataTable containing selected records in the Configuration table.</returns>
    ''' <remarks>To be used to retrieve multiple records from table Configuration to perform same action on each returned record.</remarks>
    Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                                  ByVal stTransaction As SqlTransaction, _
                                                  ByVal intID As Integer) _
                                                  As clsDtConfiguration

        ' This overload filters on the ID column only and takes no ParamArray, so it cannot raise
        ' the parameter-name error.
        Try

            ' The WHERE clause is part of the literal, and its placeholder name @ID must match the
            ' name given to AddWithValue below exactly.
            Dim strSql As String = "SELECT " & _
                "[AccountDefaultID], " & _
                "[AccountMonthlyClosingDay], " & _
                "[CostUpdateMethod], " & _
                "[HQCreationDate], " & _
                "[LastBackupMessage], " & _
                "[LastUpdated], " & _
                "[LayawayDeposit], " & _
                "[LimitItem], " & _
                "[LimitPurchase], " & _
                "[LimitTimeFrame], " & _
                "[LimitType], " & _
                "[SerialNumber], " & _
                "[StoreCountry], " & _
                "[StoreID], " & _
                "[StoreState], " & _
                "[SyncID], " & _
                "[TaxSystem], " & _
                "[VATRegistrationNumber], " & _
                "[ID], " & _
                "[StoreName], " & _
                "[StoreAddress1], " & _
                "[StoreAddress2], " & _
                "[StoreCity], " & _
                "[StoreZip], " & _
                "[StorePhone], " & _
                "[StoreFax], " & _
                "[QuoteExpirationDays], " & _
                "[BackOrderExpirationDays], " & _
                "[LayawayExpirationDays], " & _
                "[WorkOrderDueDays], " & _
                "[LayawayFee], " & _
                "[ReceiptCount], " & _
                "[ReceiptCount2], " & _
                "[EDCTimeout], " & _
                "[WorkOrderDeposit], " & _
                "[PriceCalculationRule], " & _
                "[Options], " & _
                "[StoreEmail], " & _
                "[TaxBasis], " & _
                "[TaxField], " & _
                "[ItemTaxID], " & _
                "[DBTimeStamp], " & _
                "[DefaultTenderID], " & _
                "[Options2], " & _
                "[VoucherExpirationDays], " & _
                "[EnableGlobalCustomers], " & _
                "[DefaultGlobalCustomer], " & _
                "[SoftwareValidation1], " & _
                "[SoftwareValidation2], " & _
                "[SoftwareValidation3], " & _
                "[SoftwareValidation4], " & _
                "[SoftwareValidation5], " & _
                "[VATDetailID], " & _
                "[Options3], " & _
                "[Options4], " & _
                "[NextAutoAccountNumber], " & _
                "[AccountingInterface], " & _
                "[BillPostingAccount], " & _
                "[AccountingFilename], " & _
                "[AccountingCompany], " & _
                "[PasswordExpireCheck], " & _
                "[PasswordWillExpire], " & _
                "[ReminderPeriod], " & _
                "[KeepPasswordHistory], " & _
                "[AccountLockedCheck], " & _
                "[LockOutAttempts], " & _
                "[LockOutPeriod], " & _
                "[ComplexityRequired], " & _
                "[PasswordLength], " & _
                "[NoOfUpperCase], " & _
                "[NoOfNumeric], " & _
                "[NoOfSpecialChar], " & _
                "[DefaultDistributionMethod], " & _
                "[UseLandedCost], " & _
                "[BackorderDeposit], " & _
                "[NumberFormat], " & _
                "[NextNumber], " & _
                "[useAutonumberConfig] " & _
                "FROM [Configuration] " & _
                "WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                ' AddWithValue infers SqlDbType Int from the Integer argument. Any integer is
                ' accepted, and an ID with no matching row gives an empty table rather than an
                ' error or Nothing.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTable = New clsDtConfiguration
                    ' The returned table holds every row whose ID equals intID. Callers check
                    ' Rows.Count rather than assuming a row exists.
                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This is the same wrapping as the parameter overloads, with the original exception
            ' kept as InnerException.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTable

    ''' <summary>
    ''' Create DataTable with records of selected criteria from the Configuration table with specified ORDER BY fields.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to specify sort order of returned records used to construct ORDER BY clause for SELECT SQL statement.</param>
    ''' <param name="intID">Field with same name used for WHERE clause in SELECT SQL statement.</param>
    ''' <returns>DataTable containing selected records in the Configuration table.</returns>
    ''' <remarks>To be used to retrieve multiple records from table Configuration to perform same action on each returned record.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                                      ByVal scConnection As SqlConnection, _
                                                      ByVal stTransaction As SqlTransaction, _
                                                      ByVal intID As Integer) _
                                                      As clsDtConfiguration

        Try

            ' Here the check comes first, before the SQL text is built, because strOrderBy is
            ' concatenated straight into the literal below.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY field list: " & strOrderBy)
            End If

            ' The sort list goes at the very end of the literal. intID 5 with "StoreName" runs
            ' "... WHERE [ID] = @ID ORDER BY StoreName", with 5 bound as @ID.
            Dim strSql As String = "SELECT " & _
                "[AccountDefaultID], " & _
                "[AccountMonthlyClosingDay], " & _
                "[CostUpdateMethod], " & _
                "[HQCreationDate], " & _
                "[LastBackupMessage], " & _
                "[LastUpdated], " & _
                "[LayawayDeposit], " & _
                "[LimitItem], " & _
                "[LimitPurchase], " & _
                "[LimitTimeFrame], " & _
                "[LimitType], " & _
                "[SerialNumber], " & _
                "[StoreCountry], " & _
                "[StoreID], " & _
                "[StoreState], " & _
                "[SyncID], " & _
                "[TaxSystem], " & _
                "[VATRegistrationNumber], " & _
                "[ID], " & _
                "[StoreName], " & _
                "[StoreAddress1], " & _
                "[StoreAddress2], " & _
                "[StoreCity], " & _
                "[StoreZip], " & _
                "[StorePhone], " & _
                "[StoreFax], " & _
                "[QuoteExpirationDays], " & _
                "[BackOrderExpirationDays], " & _
                "[LayawayExpirationDays], " & _
                "[WorkOrderDueDays], " & _
                "[LayawayFee], " & _
                "[ReceiptCount], " & _
                "[ReceiptCount2], " & _
                "[EDCTimeout], " & _
                "[WorkOrderDeposit], " & _
                "[PriceCalculationRule], " & _
                "[Options], " & _
                "[StoreEmail], " & _
                "[TaxBasis], " & _
                "[TaxField], " & _
                "[ItemTaxID], " & _
                "[DBTimeStamp], " & _
                "[DefaultTenderID], " & _
                "[Options2], " & _
                "[VoucherExpirationDays], " & _
                "[EnableGlobalCustomers], " & _
                "[DefaultGlobalCustomer], " & _
                "[SoftwareValidation1], " & _
                "[SoftwareValidation2], " & _
                "[SoftwareValidation3], " & _
                "[SoftwareValidation4], " & _
                "[SoftwareValidation5], " & _
                "[VATDetailID], " & _
                "[Options3], " & _
                "[Options4], " & _
                "[NextAutoAccountNumber], " & _
                "[AccountingInterface], " & _
                "[BillPostingAccount], " & _
                "[AccountingFilename], " & _
                "[AccountingCompany], " & _
                "[PasswordExpireCheck], " & _
                "[PasswordWillExpire], " & _
                "[ReminderPeriod], " & _
                "[KeepPasswordHistory], " & _
                "[AccountLockedCheck], " & _
                "[LockOutAttempts], " & _
                "[LockOutPeriod], " & _
                "[ComplexityRequired], " & _
                "[PasswordLength], " & _
                "[NoOfUpperCase], " & _
                "[NoOfNumeric], " & _
                "[NoOfSpecialChar], " & _
                "[DefaultDistributionMethod], " & _
                "[UseLandedCost], " & _
                "[BackorderDeposit], " & _
                "[NumberFormat], " & _
                "[NextNumber], " & _
                "[useAutonumberConfig] " & _
                "FROM [Configuration] " & _
                "WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                ' The ID is bound as a parameter while the checked sort list stays in the text,
                ' the same split as in the other sorted variants.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTableSort = New clsDtConfiguration
                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A rejected ORDER BY list is also wrapped here, because the check above sits inside
            ' the Try.
            Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableSort

    ''' <summary>
    ''' Create DataSet with all records from the Configuration table.
    ''' </summary>
    ''' <returns>DataSet containing the records in the Configuration table.</returns>
    ''' <remarks>To be used to retrieve multiple records from table Configuration to perform same action on each returned record.</remarks>
    Friend Overloads Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                                ByVal stTransaction As SqlTransaction) _
                                                As clsDsConfiguration

        ' This reads the whole table into a typed DataSet instead of a DataTable, and takes no
        ' filter and no sort.
        Try

            ' There is no WHERE clause, so every row of Configuration is read, and no ORDER BY, so
            ' SQL Server chooses the row order.
            Dim strSql As String = "SELECT " & _
                "[AccountDefaultID], " & _
                "[AccountMonthlyClosingDay], " & _
                "[CostUpdateMethod], " & _
                "[HQCreationDate], " & _
                "[LastBackupMessage], " & _
                "[LastUpdated], " & _
                "[LayawayDeposit], " & _
                "[LimitItem], " & _
                "[LimitPurchase], " & _
                "[LimitTimeFrame], " & _
                "[LimitType], " & _
                "[SerialNumber], " & _
                "[StoreCountry], " & _
                "[StoreID], " & _
                "[StoreState], " & _
                "[SyncID], " & _
                "[TaxSystem], " & _
                "[VATRegistrationNumber], " & _
                "[ID], " & _
                "[StoreName], " & _
                "[StoreAddress1], " & _
                "[StoreAddress2], " & _
                "[StoreCity], " & _
                "[StoreZip], " & _
                "[StorePhone], " & _
                "[StoreFax], " & _
                "[QuoteExpirationDays], " & _
                "[BackOrderExpirationDays], " & _
                "[LayawayExpirationDays], " & _
                "[WorkOrderDueDays], " & _
                "[LayawayFee], " & _
                "[ReceiptCount], " & _
                "[ReceiptCount2], " & _
                "[EDCTimeout], " & _
                "[WorkOrderDeposit], " & _
                "[PriceCalculationRule], " & _
                "[Options], " & _
                "[StoreEmail], " & _
                "[TaxBasis], " & _
                "[TaxField], " & _
                "[ItemTaxID], " & _
                "[DBTimeStamp], " & _
                "[DefaultTenderID], " & _
                "[Options2], " & _
                "[VoucherExpirationDays], " & _
                "[EnableGlobalCustomers], " & _
                "[DefaultGlobalCustomer], " & _
                "[SoftwareValidation1], " & _
                "[SoftwareValidation2], " & _
                "[SoftwareValidation3], " & _
                "[SoftwareValidation4], " & _
                "[SoftwareValidation5], " & _
                "[VATDetailID], " & _
                "[Options3], " & _
                "[Options4], " & _
                "[NextAutoAccountNumber], " & _
                "[AccountingInterface], " & _
                "[BillPostingAccount], " & _
                "[AccountingFilename], " & _
                "[AccountingCompany], " & _
                "[PasswordExpireCheck], " & _
                "[PasswordWillExpire], " & _
                "[ReminderPeriod], " & _
                "[KeepPasswordHistory], " & _
                "[AccountLockedCheck], " & _
                "[LockOutAttempts], " & _
                "[LockOutPeriod], " & _
                "[ComplexityRequired], " & _
                "[PasswordLength], " & _
                "[NoOfUpperCase], " & _
                "[NoOfNumeric], " & _
                "[NoOfSpecialChar], " & _
                "[DefaultDistributionMethod], " & _
                "[UseLandedCost], " & _
                "[BackorderDeposit], " & _
                "[NumberFormat], " & _
                "[NextNumber], " & _
                "[useAutonumberConfig] " & _
                "FROM [Configuration]"

            ' No parameters are added because the statement has no placeholders. The timeout and
            ' transaction rules match the other methods.
            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataSet = New clsDsConfiguration
                    ' The table name argument sends the rows to the DataSet table named
                    ' "Configuration", and Fill creates that table if the set has none. Without
                    ' the name, the adapter would write to a table called "Table".
                    sdaAdapter.Fill(GetDataSet, "Configuration")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through unchanged, as in every method here.
            Throw
        Catch ex As Exception
            ' The prefix names GetDataSet, so callers can tell this failure apart from the
            ' DataTable methods by the message text.
            Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSet

    ''' <summary>
    ''' Checks that an ORDER BY list holds only field names, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function IsValidOrderBy(ByVal strOrderBy As String) As Boolean
        ' AndAlso stops at Nothing, so Regex.IsMatch, which throws on a null input, is never
        ' called with it. The anchors make the whole string match one or more comma-separated
        ' items. Each item is a run of word characters, with optional brackets, at most one
        ' dot-qualified part and an optional ASC or DESC in any letter case. "[StoreName] desc,
        ' dbo.ID" passes. An empty string, "Store Name", "LEN(StoreName)", "a.b.c" and any text
        ' with quotes or semicolons fail.
        Return strOrderBy IsNot Nothing AndAlso _
            Regex.IsMatch(strOrderBy, _
                "^\s*\[?\w+\]?(\.\[?\w+\]?)?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\.\[?\w+\]?)?(\s+(ASC|DESC))?)*\s*$", _
                RegexOptions.IgnoreCase)
    End Function 'IsValidOrderBy

End Class 'clsDbConfiguration
