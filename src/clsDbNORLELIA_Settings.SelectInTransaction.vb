' Reads the NORLELIA_Settings table through a connection and transaction supplied by the caller,
' and returns either the first matching row or a whole typed table. Every method sends the same
' explicit column list. The parameterized overloads turn each SqlParameter into a WHERE condition
' named after that parameter and join the conditions with AND; the Like variants compare String
' values with LIKE instead of "=". The Sort variants append the caller's ORDER BY text after any
' WHERE clause. Each read runs inside the caller's transaction, so it sees that transaction's own
' uncommitted changes, and any failure other than a thread abort reaches the caller as an
' ApplicationException with the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Settings

#Region " GetDataRow() "

    ''' <summary>
    ''' Returns the first row of NORLELIA_Settings, or Nothing when the table is empty. The query has
    ''' no ORDER BY, so with more than one row SQL Server does not define which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDrNORLELIA_Settings

        ' drRow stays Nothing unless Fill returns a row, so Nothing here means an empty table, not
        ' a failure; failures leave through the Catch blocks instead.
        Dim drRow As clsDrNORLELIA_Settings = Nothing
        Dim strSQL As String

        Try

            ' Fill maps these result columns onto clsDtNORLELIA_Settings by name. If this list and
            ' the typed table drift apart, the adapter's default MissingSchemaAction.Add appends
            ' the unknown columns to the table instead of failing.
            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            ' When scConnection has a pending local transaction, SqlCommand refuses to execute
            ' unless the command carries that transaction, and the resulting
            ' InvalidOperationException arrives wrapped below; Nothing is accepted only when the
            ' connection has no transaction.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen seconds rather than the 30-second SqlCommand default; hitting the limit
                ' raises a SqlException, which the generic Catch wraps like any other error.
                scCommand.CommandTimeout = 15

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtNORLELIA_Settings

                        ' Fill opens scConnection itself if it is closed and closes it again
                        ' afterward. When a transaction is in use the connection is already open
                        ' and stays open.
                        adpAdapter.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            ' The cast holds only while clsDtNORLELIA_Settings creates its rows as
                            ' clsDrNORLELIA_Settings. Otherwise an InvalidCastException is raised and
                            ' wrapped below.
                            drRow = CType(dtTable.Rows(0), clsDrNORLELIA_Settings)
                        End If

                    End Using
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            ' The abort is rethrown unchanged, so callers see the thread abort itself rather than
            ' an ApplicationException that hides it.
            Throw
        Catch ex As Exception
            ' Only ex.Message is copied into the new text, so details such as SQL Server error
            ' numbers must be read from InnerException.
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Equality-filtered variant: each parameter becomes one AND-ed condition. With no parameters,
    ''' no WHERE is added and the result matches the parameterless overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_Settings

        Dim drRow As clsDrNORLELIA_Settings = Nothing
        ' One condition string per parameter, kept in argument order so the WHERE clause lists
        ' them in the order they were passed.
        Dim alParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            alParams = New List(Of String)

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            ' Each parameter name also serves as the column name. A parameter must therefore be
            ' named after a real column of NORLELIA_Settings, or the query fails when executed.
            For Each spParam In aspParams
                ' This check runs inside the Try, so its ApplicationException is caught by the
                ' generic Catch and reaches the caller wrapped again, with this text after the
                ' "Error retrieving data" prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing " & _
                     "leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends to get the column name, and the untouched
                ' parameter name becomes the placeholder. For example, "@Mask" yields "[Mask] =
                ' @Mask".
                alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                 "] = " & spParam.ParameterName)
            Next

            If alParams.Count > 0 Then
                ' Example: parameters "@Mask" and "@ReceiptName" give " WHERE [Mask] = @Mask AND
                ' [ReceiptName] = @ReceiptName" appended directly after FROM [NORLELIA_Settings].
                strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached here. A SqlParameter can
                ' belong to only one parameter collection at a time, so an object still held by
                ' another command is rejected with an ArgumentException, which arrives wrapped.
                scCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtNORLELIA_Settings

                        adpAdapter.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            ' Several rows may satisfy the filter. With no ORDER BY, which of
                            ' those matching rows comes back first is not defined.
                            drRow = CType(dtTable.Rows(0), clsDrNORLELIA_Settings)
                        End If

                    End Using
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Works like the filtered GetDataRow, except that String-valued parameters are compared with
    ''' LIKE, so the caller writes any wildcards into the value itself.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_Settings

        Dim drRow As clsDrNORLELIA_Settings = Nothing
        Dim alParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            alParams = New List(Of String)

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing " & _
                     "leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The operator is chosen by the runtime type of Value. A String such as "ABC%" on
                ' "@ReceiptName" gives "[ReceiptName] LIKE @ReceiptName", which matches every
                ' receipt name starting with ABC. A string with no wildcard characters matches
                ' much as equality would.
                If TypeOf spParam.Value Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-String values such as Integer, Boolean or DBNull.Value, and a Value left
                    ' as Nothing, fall through to plain equality.
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] = " & spParam.ParameterName)
                End If
            Next

            If alParams.Count > 0 Then
                strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtNORLELIA_Settings

                        adpAdapter.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            drRow = CType(dtTable.Rows(0), clsDrNORLELIA_Settings)
                        End If

                    End Using
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return drRow

    End Function

#End Region

#Region " GetDataTable() "

    ''' <summary>
    ''' Returns every row in a new clsDtNORLELIA_Settings. An empty table gives an empty DataTable
    ''' rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_Settings
        Dim dtTable As clsDtNORLELIA_Settings
        Dim strSQL As String

        Try

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    ' The table is created outside any Using because it is handed to the caller,
                    ' who then owns and disposes it. If Fill throws, control leaves before Return,
                    ' so no partly filled table is ever returned.
                    dtTable = New clsDtNORLELIA_Settings

                    adpAdapter.Fill(dtTable)
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' strOrderBy is appended verbatim, so it must be a valid T-SQL ordering list such as
    ''' "[ReceiptName] DESC, [Mask]". Nothing or an empty string leaves a bare "ORDER BY " and a
    ''' syntax error that arrives wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_Settings
        Dim dtTable As clsDtNORLELIA_Settings
        Dim strSQL As String

        Try

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings] " & _
             "ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtNORLELIA_Settings

                    adpAdapter.Fill(dtTable)
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return dtTable

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Settings

        Dim dtTable As clsDtNORLELIA_Settings
        Dim alParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            alParams = New List(Of String)

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing " & _
                     "leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A parameter whose Value is DBNull.Value produces "[col] = @col". Under SQL
                ' Server's default ANSI_NULLS setting that comparison is never true, so such a
                ' condition returns no rows.
                alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                 "] = " & spParam.ParameterName)
            Next

            If alParams.Count > 0 Then
                strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtNORLELIA_Settings

                    adpAdapter.Fill(dtTable)
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Combines the equality filter with caller-supplied ordering; strOrderBy is placed last in the
    ''' argument list so that ParamArray can follow it.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Settings

        Dim dtTable As clsDtNORLELIA_Settings
        Dim alParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            alParams = New List(Of String)

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing " & _
                     "leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                 "] = " & spParam.ParameterName)
            Next

            If alParams.Count > 0 Then
                strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If

            ' T-SQL requires ORDER BY after WHERE, so it is appended only once the conditions are
            ' in place. Example: "[Mask]" with "@UseRRTender" gives "... FROM [NORLELIA_Settings]
            ' WHERE [UseRRTender] = @UseRRTender ORDER BY [Mask]".
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtNORLELIA_Settings

                    adpAdapter.Fill(dtTable)
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return dtTable

    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Settings

        Dim dtTable As clsDtNORLELIA_Settings
        Dim alParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            alParams = New List(Of String)

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing " & _
                     "leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The test looks at the .NET type of Value, not at the column's type. A parameter
                ' meant for a text column but holding DBNull.Value therefore gets "=" rather than
                ' LIKE.
                If TypeOf spParam.Value Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] = " & spParam.ParameterName)
                End If
            Next

            If alParams.Count > 0 Then
                strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtNORLELIA_Settings

                    adpAdapter.Fill(dtTable)
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Combines the LIKE/equality filter of GetDataTableLike with the verbatim ORDER BY of
    ''' GetDataTableSort; the conditions are built first, then the ordering is appended.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Settings

        Dim dtTable As clsDtNORLELIA_Settings
        Dim alParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            alParams = New List(Of String)

            strSQL = "SELECT [Mask], [EnableCashBack], [EnableGratuity], " & _
             "[UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], " & _
             "[FooterLine4], [FooterLine5], [CreditCardLine1], " & _
             "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " & _
             "[ReceiptName] " & _
             "FROM [NORLELIA_Settings]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing " & _
                     "leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    alParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] = " & spParam.ParameterName)
                End If
            Next

            If alParams.Count > 0 Then
                strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
            End If

            ' strOrderBy is not checked against the select list or the parameters; it can name any
            ' column that SQL Server accepts for this table.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlDataAdapter(scCommand)
                    dtTable = New clsDtNORLELIA_Settings

                    ' Fill adds rows in the order SQL Server returns them, so the requested
                    ' ordering carries over into dtTable.Rows.
                    adpAdapter.Fill(dtTable)
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error " & _
             "retrieving data from table ""NORLELIA_Settings"": " & _
             ex.Message, ex)
        End Try

        Return dtTable

    End Function

#End Region

End Class
