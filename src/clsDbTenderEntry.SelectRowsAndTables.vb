Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderEntry
#Region " GetData - DataRow "

    ''' <summary>
    ''' With no filter and no ORDER BY, the server may return rows in any order, so "first" is
    ''' whichever row it sends first. Nothing is returned when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrTenderEntry
        ' initialise return value
        Dim drReturn As clsDrTenderEntry = Nothing

        Try
            ' declare sql
            Const strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        Using dt As clsDtTenderEntry = New clsDtTenderEntry

                            ' load data adapter
                            da.Fill(dt)

                            ' capture first available row
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrTenderEntry)
                        End Using
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            ' Every failure except a thread abort is wrapped in an ApplicationException whose
            ' message includes the inner message. The original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return drReturn
    End Function

    ''' <summary>
    ''' Every parameter becomes an equality test, and the tests are joined with AND, so a row must
    ''' match all of them. With no parameters there is no WHERE, and this behaves like the overload
    ''' without arguments. The caller's own SqlParameter objects are attached to the command.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrTenderEntry
        ' initialise return value
        Dim drReturn As clsDrTenderEntry = Nothing

        ' The WHERE list is built before the connection opens, so a badly named parameter throws
        ' without touching the database.
        Try
            ' declare local variables
            Dim lstWhere As List(Of String) = New List(Of String)

            ' declare sql
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

            ' add where
            For Each spParam As SqlParameter In aspParams
                ' validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw is inside the Try, so the generic Catch below wraps it again. The
                    ' caller sees the "Error retrieving data" prefix ahead of this message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The parameter name without its "@" becomes the column name, so each
                    ' SqlParameter must be named after a TenderEntry column. For example,
                    ' "@StoreID" yields "[StoreID] = @StoreID". Trim removes every leading and
                    ' trailing "@".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' add where
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' load parameters
                    cmd.Parameters.AddRange(aspParams)

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        Using dt As clsDtTenderEntry = New clsDtTenderEntry

                            ' load data adapter
                            da.Fill(dt)

                            ' capture first available row
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrTenderEntry)
                        End Using
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return drReturn
    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrTenderEntry
        ' initialise return value
        Dim drReturn As clsDrTenderEntry = Nothing

        Try
            ' declare local variables
            Dim lstWhere As List(Of String) = New List(Of String)

            ' declare sql
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

            ' add where
            For Each spParam As SqlParameter In aspParams
                ' validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    ' Only String values are compared with LIKE, so the caller puts any % or _
                    ' wildcards in the value itself. "Visa%" matches values starting with Visa,
                    ' while "Visa" with no wildcard behaves close to an equality test.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' add where
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' load parameters
                    cmd.Parameters.AddRange(aspParams)

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        Using dt As clsDtTenderEntry = New clsDtTenderEntry

                            ' load data adapter
                            da.Fill(dt)

                            ' capture first available row
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrTenderEntry)
                        End Using
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return drReturn
    End Function

    ''' <summary>
    ''' This looks up a row by the ID column with a fixed query. It returns Nothing when no row has
    ''' that ID, and the first row sent if several do.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTenderEntry
        ' initialise return value
        Dim drReturn As clsDrTenderEntry = Nothing

        Try
            ' declare sql
            Const strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddWithValue("@ID", intID)

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        Using dt As clsDtTenderEntry = New clsDtTenderEntry

                            ' load data adapter
                            da.Fill(dt)

                            ' capture first available row
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrTenderEntry)
                        End Using
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return drReturn
    End Function

#End Region

#Region " GetData - DataTable "

    ''' <summary>
    ''' This returns every row of TenderEntry in the order the server sends them. When there are no
    ''' rows the result is an empty table, never Nothing. The table is not disposed here, so it
    ''' belongs to the caller.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtTenderEntry
        ' initialise return value
        Dim dtReturn As clsDtTenderEntry

        ' dtReturn is assigned only inside the Using blocks, and any failure before that leaves
        ' through the Catch. The Return below is therefore reached only after Fill has run.
        Try
            ' declare sql
            Const strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        dtReturn = New clsDtTenderEntry

                        ' load data adapter
                        da.Fill(dtReturn)
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return dtReturn
    End Function

    ''' <summary>
    ''' This sorts the whole table by a caller-supplied expression. The expression is concatenated
    ''' into the SQL text because ORDER BY cannot take column names as parameters, so it is checked
    ''' against a pattern first.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTenderEntry
        ' initialise return value
        Dim dtReturn As clsDtTenderEntry

        Try
            ' validate sort expression
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' declare sql
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] ORDER BY " & strOrderBy

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        dtReturn = New clsDtTenderEntry

                        ' load data adapter
                        da.Fill(dtReturn)
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return dtReturn
    End Function

    ''' <summary>
    ''' This returns all rows that exactly match every parameter. With no parameters it returns the
    ''' whole table, like GetDataTable(). When nothing matches the result is an empty table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry
        ' initialise return value
        Dim dtReturn As clsDtTenderEntry

        Try
            ' declare local variables
            Dim lstWhere As List(Of String) = New List(Of String)

            ' declare sql
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

            ' add where
            For Each spParam As SqlParameter In aspParams
                ' validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' add where
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' load parameters
                    cmd.Parameters.AddRange(aspParams)

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        dtReturn = New clsDtTenderEntry

                        ' load data adapter
                        da.Fill(dtReturn)
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return dtReturn
    End Function

    ''' <summary>
    ''' This filters and sorts in one query. The WHERE clause must be appended before ORDER BY
    ''' because SQL requires that order. The sort check runs after the filter is built, so a bad
    ''' parameter name is reported before a bad sort expression.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry
        ' initialise return value
        Dim dtReturn As clsDtTenderEntry

        Try
            ' declare local variables
            Dim lstWhere As List(Of String) = New List(Of String)

            ' declare sql
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

            ' add where
            For Each spParam As SqlParameter In aspParams
                ' validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' add where
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' validate sort expression
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' add sort
            strSql &= " ORDER BY " & strOrderBy

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' load parameters
                    cmd.Parameters.AddRange(aspParams)

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        dtReturn = New clsDtTenderEntry

                        ' load data adapter
                        da.Fill(dtReturn)
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return dtReturn
    End Function

    ''' <summary>
    ''' This returns all rows that match the filters, using LIKE for String values and equality for
    ''' everything else. All conditions are joined with AND, and an empty table comes back when
    ''' nothing matches.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry
        ' initialise return value
        Dim dtReturn As clsDtTenderEntry

        Try
            ' declare local variables
            Dim lstWhere As List(Of String) = New List(Of String)

            ' declare sql
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

            ' add where
            For Each spParam As SqlParameter In aspParams
                ' validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    ' Same rule as in GetDataRowLike: String values get LIKE, and every other
                    ' value type, including DBNull, gets an equality test.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' add where
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' create connection
            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' open connection
                cn.Open()

                ' create command
                Using cmd As SqlCommand = New SqlCommand(strSql, cn)

                    ' set command timeout
                    cmd.CommandTimeout = 15

                    ' load parameters
                    cmd.Parameters.AddRange(aspParams)

                    ' create adapter
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)

                        ' create data table
                        dtReturn = New clsDtTenderEntry

                        ' load data adapter
                        da.Fill(dtReturn)
                    End Using
                End Using

                ' close connection
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' versions of .NET framework before 4.0 throw a thread abort error when encountering a response.redirect statement. This line ignores the error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
        End Try

        ' return value
        Return dtReturn
    End Function

#End Region
End Class
