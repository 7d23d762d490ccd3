Partial Friend NotInheritable Class clsDbAccounting

#Region "Update Methods"

    ''' <summary>
    ''' Update a record in the Accounting table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection used to select the table.</param>
    ''' <param name="stTransaction">SqlTransaction the connection uses to handle updating of the database.</param>
    ''' <param name="intID">Input: Table column ID integer value.</param>
    ''' <param name="strTableName">Input: Table column TableName nvarchar(30) value.</param>
    ''' <param name="strFieldName">Input: Table column FieldName nvarchar(30) value.</param>
    ''' <param name="intDetailID">Input: Table column DetailID integer value.</param>
    ''' <param name="strDescription">Input: Table column Description nvarchar(50) value.</param>
    ''' <param name="strDebitAccount">Input: Table column DebitAccount nvarchar(30) value.</param>
    ''' <param name="strCreditAccount">Input: Table column CreditAccount nvarchar(30) value.</param>
    ''' <param name="intStoreID">Input: Table column StoreID integer value.</param>
    ''' <param name="intDisplayPosition">Input: Table column DisplayPosition integer value.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, _
     ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer)
        Try
            Const strUpdate As String = "UPDATE [Accounting] " _
             & "SET [TableName] = @TableName, [FieldName] = @FieldName, [DetailID] = @DetailID, [Description] = @Description, [DebitAccount] = @DebitAccount, [CreditAccount] = @CreditAccount, [StoreID] = @StoreID, [DisplayPosition] = @DisplayPosition " _
             & "WHERE [ID] = @ID"
            ' The command runs on the caller's connection and transaction. SqlClient requires a
            ' command to carry the transaction when its connection has an open local transaction.
            ' Nothing is committed or rolled back here, so the caller decides whether the change
            ' stays.
            Using cmCommand As New SqlClient.SqlCommand(strUpdate, scConnection, stTransaction)
                ' The limit is 15 seconds. A slower statement fails with a timeout SqlException,
                ' which is wrapped below.
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
                cmCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
                cmCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' Nothing is swapped for DBNull.Value so the column is written as NULL. SqlClient
                ' does not send a parameter whose Value is Nothing, and the statement would then
                ' fail because @DebitAccount was not supplied.
                If strDebitAccount Is Nothing Then
                    cmCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
                End If
                ' Same rule as the debit account: Nothing is stored as NULL in CreditAccount.
                If strCreditAccount Is Nothing Then
                    cmCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
                End If
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition
                ' The affected row count is not checked, so an ID that matches no row changes
                ' nothing and raises no error.
                cmCommand.ExecuteNonQuery()
            End Using
        Catch exError As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it keeps its type. Every other exception is
            ' wrapped with the method name and kept as the inner exception.
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.Update: Error updating record in table ""Accounting"": " _
             & exError.Message, exError)
        End Try
    End Sub

    ''' <summary>
    ''' Update record(s) in the Accounting table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection used to select the table.</param>
    ''' <param name="stTransaction">SqlTransaction the connection uses to handle updating of the database.</param>
    ''' <param name="intID">Input Table column ID integer value used to select the record to update.</param>
    ''' <param name="aspParams">SqlParameters array containing one or more update values.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lstUpdateFields As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The '@' is required because the same name serves as the SQL variable and, once
                ' stripped, as the column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The parameter name doubles as the column name, e.g. "@DebitAccount" gives
                ' "[DebitAccount] = @DebitAccount". Only the columns passed are changed. With no
                ' parameters the SET list is empty, the statement is malformed, and the server
                ' error comes back wrapped in ApplicationException.
                lstUpdateFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strUpdate As String = "UPDATE [Accounting] " & _
             "SET " & String.Join(", ", lstUpdateFields.ToArray) & " " & _
             "WHERE [ID] = @ID"
            Using cmCommand As New SqlClient.SqlCommand(strUpdate, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' The key is added separately from aspParams, so the row is always selected by
                ' intID.
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects join this command's collection. SqlClient lets
                ' a parameter belong to only one collection at a time, so the same objects cannot
                ' be passed to a later call.
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.Update: Error updating record in table ""Accounting"": " _
             & exError.Message, exError)
        End Try
    End Sub

#End Region

#Region "Select Methods - Single Result"

    ''' <summary>
    ''' Get the first data row from the Accounting table.
    ''' </summary>
    ''' <returns>clsDrAccounting or Nothing when no rows found.</returns>
    Friend Shared Overloads Function GetDataRow() As clsDrAccounting
        Dim drAccounting As clsDrAccounting = Nothing
        Try
            ' Without a WHERE or ORDER BY, the row returned is whichever one the server reads
            ' first.
            Const strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting]"
            ' Each select opens its own connection from Settings.RmsConnectionString and uses no
            ' transaction. It is separate from any connection and transaction the caller passes to
            ' Update.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        Using dtAccounting As New clsDtAccounting
                            daAdapter.Fill(dtAccounting)
                            If dtAccounting.Rows.Count > 0 Then
                                drAccounting = CType(dtAccounting.Rows(0), clsDrAccounting)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        ' Nothing here means no row exists. A failed query throws instead of returning Nothing.
        Return drAccounting
    End Function

    ''' <summary>
    ''' Get the first data row from the Accounting table using parameters.
    ''' </summary>
    ''' <param name="aspParams">SqlParameters array containing the WHERE clause values.</param>
    ''' <returns>clsDrAccounting or Nothing when no rows found.</returns>
    ''' <remarks>Each parameter in aspParams is a table column name starting with an @ and its value. If
    ''' more than one parameter is passed, they are used with the AND operator on the query.
    ''' </remarks>
    Friend Shared Overloads Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrAccounting
        Dim drAccounting As clsDrAccounting = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause and the first row of the whole table is
            ' returned. Several parameters are joined with AND, e.g. @StoreID and @DetailID give
            ' "WHERE [StoreID] = @StoreID AND [DetailID] = @DetailID".
            If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        Using dtAccounting As New clsDtAccounting
                            daAdapter.Fill(dtAccounting)
                            ' No ORDER BY is given, so when several rows match, the server decides
                            ' which one comes first.
                            If dtAccounting.Rows.Count > 0 Then
                                drAccounting = CType(dtAccounting.Rows(0), clsDrAccounting)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return drAccounting
    End Function

    ''' <summary>
    ''' Get the first data row from the Accounting table using LIKE for supplied parameters.
    ''' </summary>
    ''' <param name="aspParams">SqlParameters array containing the WHERE clause values.</param>
    ''' <returns>clsDrAccounting or Nothing when no rows found.</returns>
    ''' <remarks>Each parameter in aspParams is a table column name starting with an @ and its value. If
    ''' more than one parameter is passed, they are used with the AND operator on the query. String
    ''' parameters are compared with LIKE, all others with =.
    ''' </remarks>
    Friend Shared Overloads Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrAccounting
        Dim drAccounting As clsDrAccounting = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value is compared with LIKE, so any wildcard must be in the value
                ' itself, e.g. "4%" for @DebitAccount matches accounts starting with 4. A DBNull
                ' or Nothing value is not a String and takes the = branch. A comparison with NULL
                ' is not true for any row under the default ANSI_NULLS setting.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        Using dtAccounting As New clsDtAccounting
                            daAdapter.Fill(dtAccounting)
                            If dtAccounting.Rows.Count > 0 Then
                                drAccounting = CType(dtAccounting.Rows(0), clsDrAccounting)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return drAccounting
    End Function

    ''' <summary>
    ''' Get a single row from the Accounting table by numeric primary key.
    ''' </summary>
    ''' <param name="intID">Table primary key column ID integer value.</param>
    ''' <returns>clsDrAccounting or Nothing when row not found.</returns>
    Friend Shared Overloads Function GetDataRow(ByVal intID As Integer) As clsDrAccounting
        ' Stays Nothing when no row has this ID.
        Dim drAccounting As clsDrAccounting = Nothing
        Try
            Const strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting] " _
             & "WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    ' AddWithValue infers Int from the Integer argument, matching the explicit
                    ' SqlDbType.Int used for @ID in Update.
                    cmCommand.Parameters.AddWithValue("@ID", intID)
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        Using dtAccounting As New clsDtAccounting
                            daAdapter.Fill(dtAccounting)
                            If dtAccounting.Rows.Count > 0 Then
                                drAccounting = CType(dtAccounting.Rows(0), clsDrAccounting)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return drAccounting
    End Function

#End Region

#Region "Select Methods - Multiple Results"

    ''' <summary>
    ''' Get a table of rows from the Accounting table.
    ''' </summary>
    ''' <returns>clsDtAccounting containing the data.</returns>
    Friend Shared Overloads Function GetDataTable() As clsDtAccounting
        Dim dtAccounting As clsDtAccounting
        Try
            Const strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting]"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        ' The caller owns the returned table. When no rows exist the table is
                        ' empty rather than Nothing.
                        dtAccounting = New clsDtAccounting
                        daAdapter.Fill(dtAccounting)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return dtAccounting
    End Function

    ''' <summary>
    ''' Get a table of rows from the Accounting table.
    ''' </summary>
    ''' <param name="strOrderBy">ORDER BY clause.</param>
    ''' <returns>clsDtAccounting containing the data.</returns>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtAccounting
        Dim dtAccounting As clsDtAccounting
        Try
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting] " _
             & "ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        dtAccounting = New clsDtAccounting
                        daAdapter.Fill(dtAccounting)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return dtAccounting
    End Function

    ''' <summary>
    ''' Get a table of rows using parameters from the Accounting table.
    ''' </summary>
    ''' <param name="aspParams">SqlParameters array containing the WHERE clause values.</param>
    ''' <returns>clsDtAccounting containing the selected data.</returns>
    ''' <remarks>Each parameter in aspParams is a table column name starting with an @ and its value. 
    ''' If more than one parameter is passed, they are used with the AND operator on the query.</remarks>
    Friend Shared Overloads Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtAccounting
        Dim dtAccounting As clsDtAccounting
        Try
            Dim lstWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause and every row is returned. Several
            ' parameters are combined with AND.
            If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        ' The table is returned to the caller, who owns it. When nothing matches
                        ' it is empty rather than Nothing.
                        dtAccounting = New clsDtAccounting
                        daAdapter.Fill(dtAccounting)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return dtAccounting
    End Function

    ''' <summary>
    ''' Get a table of rows using parameters from the Accounting table.
    ''' </summary>
    ''' <param name="strOrderBy">ORDER BY clause.</param>
    ''' <param name="aspParams">SqlParameters array containing the WHERE clause values.</param>
    ''' <returns>clsDtAccounting containing the selected data.</returns>
    ''' <remarks>Each parameter in aspParams is a table column name starting with an @ and its value. 
    ''' If more than one parameter is passed, they are used with the AND operator on the query.</remarks>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtAccounting
        Dim dtAccounting As clsDtAccounting
        Try
            Dim lstWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the whole table is returned in strOrderBy order.
            If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' ORDER BY must follow the WHERE clause, so it is appended only after the conditions.
            strSelect += " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        dtAccounting = New clsDtAccounting
                        daAdapter.Fill(dtAccounting)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return dtAccounting
    End Function

    ''' <summary>
    ''' Get a table of rows from the Accounting table using LIKE for supplied parameters.
    ''' </summary>
    ''' <param name="aspParams">SqlParameters array containing the WHERE clause values.</param>
    ''' <returns>clsDtAccounting containing selected data.</returns>
    ''' <remarks>Each parameter in aspParams is a table column name starting with an @ and its value. If
    ''' more than one parameter is passed, they are used with the AND operator on the query. String
    ''' parameters are compared with LIKE, all others with =.
    ''' </remarks>
    Friend Shared Overloads Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtAccounting
        Dim dtAccounting As clsDtAccounting
        Try
            Dim lstWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " _
             & "FROM [Accounting]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same rule as GetDataRowLike: String values use LIKE with caller-supplied
                ' wildcards, and every other value, including DBNull, uses =.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE clause and every row is returned.
            If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmCommand As New SqlClient.SqlCommand(strSelect, scConnection)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                        dtAccounting = New clsDtAccounting
                        daAdapter.Fill(dtAccounting)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " _
             & exError.Message, exError)
        End Try
        Return dtAccounting
    End Function

#End Region

End Class
