Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTender

    ''' <summary>
    ''' Read-only access to the Tender table. Every overload builds one SELECT over the same 28
    ''' columns, runs it on the caller's connection and transaction, and returns a new typed table
    ''' or data set. The column list is repeated in every query, so a change to it must be made in
    ''' each one.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                         ByVal stTransaction As SqlTransaction) As clsDtTender

        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            ' The command is bound to stTransaction, which may be Nothing. When the connection has
            ' a pending local transaction, SqlCommand refuses to run unless that same transaction
            ' is passed in.
            Try

                ' CommandTimeout is in seconds. A query running longer than 15 seconds raises a
                ' SqlException, which is wrapped by the handler below.
                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    ' Fill matches result columns to the typed table's columns by name, so the
                    ' SELECT list and clsDtTender must use the same column names. A closed
                    ' connection is opened by Fill for the call and closed again afterwards.
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    ' The adapter and the command each have their own Finally block, so both are
                    ' released even when Fill or an earlier step throws. The returned table does
                    ' not depend on either of them.
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not wrap it.
            ' Any other failure reaches the caller as an ApplicationException, with the original
            ' exception kept as InnerException.
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTable

    ''' <summary>
    ''' Same as GetDataTable, sorted by strOrderBy. That value is appended verbatim to the SQL and
    ''' must be a valid sort list of Tender columns, e.g. "[DisplayOrder], [Description] DESC". An
    ''' empty string leaves a bare ORDER BY and the query fails.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                             ByVal scConnection As SqlConnection, _
                                             ByVal stTransaction As SqlTransaction) As clsDtTender

        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] ORDER BY " & strOrderBy

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTableSort


    ''' <summary>
    ''' Returns the rows where every parameter's column equals its value, with the tests combined by
    ''' AND.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                         ByVal stTransaction As SqlTransaction, _
                                         ByVal ParamArray aspParams() As SqlParameter) As clsDtTender

        Dim lstrCriteria As List(Of String)
        Dim spParam As SqlParameter
        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            ' With no parameters the list stays empty, no WHERE clause is added, and every row is
            ' returned.
            lstrCriteria = New List(Of String)()

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            'Build the WHERE clause
            For Each spParam In aspParams
                ' The name must start with '@' because it serves both as the SQL placeholder and,
                ' once the '@' is trimmed, as the column name. A name without it is rejected
                ' before any SQL is built. A Nothing element fails here and surfaces as the
                ' wrapped ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each parameter becomes one equality test on the column of the same name. For
                ' example, @Code and @Inactive give "WHERE [Code] = @Code AND [Inactive] =
                ' @Inactive". The rest of the name must match a Tender column, or the query fails
                ' at Fill.
                lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Set the WHERE clause
            If lstrCriteria.Count > 0 Then strCommand &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15

                    ' The caller's parameter objects are attached to this command. A SqlParameter
                    ' can belong to only one parameter collection, so one already added to another
                    ' command cannot be passed in here.
                    .Parameters.AddRange(aspParams)
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTable

    ''' <summary>
    ''' Filters exactly as the parameter overload of GetDataTable does, then sorts by strOrderBy
    ''' under the same rules as GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                             ByVal scConnection As SqlConnection, _
                                             ByVal stTransaction As SqlTransaction, _
                                             ByVal ParamArray aspParams() As SqlParameter) As clsDtTender

        Dim lstrCriteria As List(Of String)
        Dim spParam As SqlParameter
        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            lstrCriteria = New List(Of String)()

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            'Build the WHERE clause
            For Each spParam In aspParams
                ' Same naming rule as the unsorted overload: '@' plus a Tender column name.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Set the WHERE clause
            If lstrCriteria.Count > 0 Then strCommand &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            ' ORDER BY has to follow the WHERE clause, so it is appended only after the criteria
            ' are joined. This holds with or without criteria.
            strCommand &= " ORDER BY " & strOrderBy

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15

                    ' A parameter already attached to another command's collection cannot be added
                    ' here.
                    .Parameters.AddRange(aspParams)
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTableSort


    ''' <summary>
    ''' Same as the parameter overload of GetDataTable, except that parameters whose value is a
    ''' String are matched with LIKE instead of "=".
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                             ByVal stTransaction As SqlTransaction, _
                                             ByVal ParamArray aspParams() As SqlParameter) As clsDtTender

        Dim lstrCriteria As List(Of String)
        Dim spParam As SqlParameter
        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            lstrCriteria = New List(Of String)()

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            'Build the WHERE clause
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' The caller supplies any wildcards. A value of "Cash%" on @Description
                    ' matches every description starting with Cash. Characters such as '%', '_'
                    ' and '[' inside the value act as pattern characters rather than literals.
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Values of any other type, including DBNull, use an equality test.
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Set the WHERE clause
            If lstrCriteria.Count > 0 Then strCommand &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15

                    .Parameters.AddRange(aspParams)
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTableLike

    ''' <summary>
    ''' GetDataTableLike followed by an ORDER BY on strOrderBy, which is appended verbatim and must
    ''' be a valid sort list.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                             ByVal scConnection As SqlConnection, _
                                             ByVal stTransaction As SqlTransaction, _
                                             ByVal ParamArray aspParams() As SqlParameter) As clsDtTender

        Dim lstrCriteria As List(Of String)
        Dim spParam As SqlParameter
        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            lstrCriteria = New List(Of String)()

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            'Build the WHERE clause
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE with caller-supplied wildcards. All other values use "=".
                If TypeOf spParam.Value Is String Then
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Set the WHERE clause
            If lstrCriteria.Count > 0 Then strCommand &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            ' Appended after the WHERE clause, as SQL requires.
            strCommand &= " ORDER BY " & strOrderBy

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15

                    .Parameters.AddRange(aspParams)
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTableLikeSort

    ''' <summary>
    ''' Returns the rows whose ID equals intID. The table is empty when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtTender

        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID"

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                ' AddWithValue infers SqlDbType.Int from the Integer argument, so @ID is sent as
                ' an int.
                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15

                    'Add the parameter to the command
                    .Parameters.AddWithValue("@ID", intID)
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTable

    ''' <summary>
    ''' ID lookup as above, with strOrderBy appended verbatim after the WHERE clause. It must be a
    ''' valid sort list of Tender columns.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtTender

        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15

                    'Add the parameter to the command
                    .Parameters.AddWithValue("@ID", intID)
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dtData As New clsDtTender()
                    sdaAdapter.Fill(dtData)

                    Return dtData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataTableSort

    ''' <summary>
    ''' Returns every row in a new clsDsTender, loaded into its "Tender" table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction) As clsDsTender

        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dsData As New clsDsTender()
                    ' The table name "Tender" must match the table defined in clsDsTender. Under
                    ' the default mappings, Fill would otherwise add a separate untyped table and
                    ' leave the typed one empty.
                    sdaAdapter.Fill(dsData, "Tender")

                    Return dsData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataSet


    ''' <summary>
    ''' Same as GetDataSet, sorted by strOrderBy. That value is appended verbatim and must be a
    ''' valid sort list of Tender columns.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                           ByVal scConnection As SqlConnection, _
                                           ByVal stTransaction As SqlTransaction) As clsDsTender

        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] ORDER BY " & strOrderBy

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dsData As New clsDsTender()
                    ' Must name the typed table in clsDsTender so the rows land in it.
                    sdaAdapter.Fill(dsData, "Tender")

                    Return dsData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataSetSort


    ''' <summary>
    ''' Equality filter, as in the parameter overload of GetDataTable, with the result loaded into
    ''' the "Tender" table of a new clsDsTender. With no parameters, every row is returned.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal ParamArray aspParams() As SqlParameter) As clsDsTender

        Dim lstrCriteria As List(Of String)
        Dim spParam As SqlParameter
        Dim strCommand As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            lstrCriteria = New List(Of String)()

            'Build the query string
            strCommand = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            'Build the WHERE clause
            For Each spParam In aspParams
                ' Each name must be '@' followed by a Tender column name. The trimmed name becomes
                ' the column in the equality test.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Set the WHERE clause
            If lstrCriteria.Count > 0 Then strCommand &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")

            'Create the SqlCommand
            scCommand = New SqlCommand(strCommand, scConnection, stTransaction)
            Try

                With scCommand
                    'Set the command timeout
                    'It is better to have a query fail with a timeout exception, than to have no timeout at all
                    .CommandTimeout = 15

                    ' A parameter already attached to another command's collection cannot be added
                    ' here.
                    .Parameters.AddRange(aspParams)
                End With 'scCommand

                'Create the SqlDataAdapter
                sdaAdapter = New SqlDataAdapter(scCommand)
                Try
                    'Fill the SqlDataAdapter
                    Dim dsData As New clsDsTender()
                    ' The table name must match the one defined in clsDsTender, or the rows go
                    ' into a new untyped table.
                    sdaAdapter.Fill(dsData, "Tender")

                    Return dsData
                Finally
                    If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
                End Try

            Finally
                'Dispose of anything that must be disposed
                If scCommand IsNot Nothing Then scCommand.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap exception in user-defined exception
            Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table ""Tender"": " & ex.Message, ex)

        End Try

    End Function 'GetDataSet

End Class
