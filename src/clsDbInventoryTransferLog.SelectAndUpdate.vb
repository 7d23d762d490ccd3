' Reads and writes rows of the InventoryTransferLog table through ADO.NET. The Update overloads
' run on a connection the caller supplies, and two of them also enlist in the caller's
' transaction. Every read method instead opens its own connection from
' Settings.RmsConnectionString, fills a clsDtInventoryTransferLog through a SqlDataAdapter and
' closes the connection again. The ParamArray overloads turn each SqlParameter name into a column
' name by dropping the '@', so callers pick the SET or filter columns by how they name their
' parameters. Every method sets a 15-second command timeout, lets ThreadAbortException pass
' through unchanged and wraps any other failure in an ApplicationException that carries the method
' name and the inner exception.
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbInventoryTransferLog

    'Update an existing row based on the ID (primary key)
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal intItemID As Int32, ByVal intDetailID As Int32, ByVal dblQuantity As Double, ByVal dtDateTransferred As Date, ByVal intStoreID As Int32, ByVal intReferenceID As Int32, ByVal intReasonCodeID As Int32, ByVal intCashierID As Int32, ByVal intType As Int32, ByVal intReferenceEntryID As Int32, ByVal decCost As Decimal, ByVal intBatchNumber As Int32, ByVal dblComputedQuantity As Nullable(Of Double))
        ' Writes every data column of the row with the matching ID; DBTimeStamp is not in the SET
        ' list. scConnection must already be open and must have no pending local transaction,
        ' because SqlClient refuses a command that lacks its Transaction on such a connection; use
        ' the stTransaction overload in that case. If no row has the ID, nothing is changed and
        ' nothing reports it.
        Try
            Dim strQuery As String
            strQuery = "UPDATE [InventoryTransferLog] SET [ItemID] = @ItemID, [DetailID] = @DetailID, [Quantity] = @Quantity, [DateTransferred] = @DateTransferred, [StoreID] = @StoreID, [ReferenceID] = @ReferenceID, [ReasonCodeID] = @ReasonCodeID, [CashierID] = @CashierID, [Type] = @Type, [ReferenceEntryID] = @ReferenceEntryID, [Cost] = @Cost, [BatchNumber] = @BatchNumber, [ComputedQuantity] = @ComputedQuantity WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' CommandTimeout is in seconds. A statement blocked longer than that, for example
                ' by a lock held elsewhere, fails with a timeout SqlException that is wrapped
                ' below.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                ' SqlDbType.Float is SQL Server's 8-byte float, so a Double passes without loss.
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                ' SQL datetime only holds years 1753 to 9999 and rounds to about 3 ms, so an unset
                ' Date (year 1) is out of range and the update fails.
                scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                ' Money keeps four decimal places, so digits of decCost beyond the fourth are not
                ' stored.
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                ' A missing value must become DBNull.Value. SqlClient treats a parameter whose
                ' Value is Nothing as not supplied, and the statement fails. DBNull writes SQL
                ' NULL into ComputedQuantity instead.
                If Not dblComputedQuantity.HasValue Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = System.DBNull.Value
                Else
                    ' Here the Nullable holds a value and is boxed as its Double.
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                ' The count of affected rows is discarded, so a zero-row update looks the same as
                ' a successful one.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As ThreadAbortException
            ' Rethrown as it is so the abort is not hidden inside an ApplicationException; the
            ' runtime would raise it again at the end of the Catch in any case.
            Throw
        Catch ex As Exception
            ' The original exception becomes InnerException, so callers catching
            ' ApplicationException can still reach the SqlException number and details.
            Throw New ApplicationException("clsDbInventoryTransferLog.Update: Error updating record in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

    End Sub

    'Update an existing row based on the ID (primary key) according only to the specified parameters
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Updates only the columns named by the parameters. For example, @Quantity = 5 and
        ' @StoreID = 2 give "UPDATE [InventoryTransferLog] SET [Quantity] = @Quantity, [StoreID] =
        ' @StoreID WHERE [ID] = @ID". At least one parameter is required, since with none the SET
        ' clause is empty and the server rejects the text. Each name must match a real column.
        Dim lstrParams As New List(Of String)
        Dim strQuery As String
        Try
            For Each spCurrParam As SqlClient.SqlParameter In aspParams
                ' The '@' check runs before any SQL is built, so a bad name fails early. That
                ' exception is caught by the outer Catch and wrapped again.
                If Not spCurrParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrParam.ParameterName)
                End If
                ' TrimStart drops only the leading '@' characters. The bracketed result is the
                ' column, and the unchanged name is the placeholder that binds the value.
                lstrParams.Add("[" & spCurrParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spCurrParam.ParameterName)
            Next

            ' The assignments keep the order in which the parameters were passed.
            strQuery = "UPDATE [InventoryTransferLog] SET " & String.Join(", ", lstrParams.ToArray) & " WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                ' @ID is added separately. A caller parameter also named @ID would add [ID] to the
                ' SET list and a second @ID to the collection, which SQL Server refuses.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's own SqlParameter objects. SqlClient refuses a
                ' parameter that already belongs to another command's collection, so each call
                ' needs freshly created parameters.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Update: Error updating record in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

    End Sub

    'Update an existing row based on the ID (primary key)
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal intItemID As Int32, ByVal intDetailID As Int32, ByVal dblQuantity As Double, ByVal dtDateTransferred As Date, ByVal intStoreID As Int32, ByVal intReferenceID As Int32, ByVal intReasonCodeID As Int32, ByVal intCashierID As Int32, ByVal intType As Int32, ByVal intReferenceEntryID As Int32, ByVal decCost As Decimal, ByVal intBatchNumber As Int32, ByVal dblComputedQuantity As Nullable(Of Double))
        ' Performs the same full-row update as the first overload, but the command is enlisted in
        ' stTransaction. The change therefore commits or rolls back with the caller's other work.
        ' stTransaction must belong to scConnection, since SqlClient rejects a transaction from a
        ' different connection.
        Try
            Dim strQuery As String
            strQuery = "UPDATE [InventoryTransferLog] SET [ItemID] = @ItemID, [DetailID] = @DetailID, [Quantity] = @Quantity, [DateTransferred] = @DateTransferred, [StoreID] = @StoreID, [ReferenceID] = @ReferenceID, [ReasonCodeID] = @ReasonCodeID, [CashierID] = @CashierID, [Type] = @Type, [ReferenceEntryID] = @ReferenceEntryID, [Cost] = @Cost, [BatchNumber] = @BatchNumber, [ComputedQuantity] = @ComputedQuantity WHERE [ID] = @ID"

            ' Passing the transaction here is what allows the command to run while the connection
            ' has a pending transaction.
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                If Not dblComputedQuantity.HasValue Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = System.DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                ' Nothing is committed here; the caller commits or rolls back stTransaction.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Update: Error updating record in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

    End Sub

    'Update an existing row based on the ID (primary key) according only to the specified parameters
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Builds the same partial SET list as the ParamArray overload without a transaction,
        ' including its one-parameter minimum and '@' rule, but runs the command inside
        ' stTransaction.
        Dim lstrParams As New List(Of String)
        Dim strQuery As String
        Try
            For Each spCurrParam As SqlClient.SqlParameter In aspParams
                If Not spCurrParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrParam.ParameterName)
                End If
                lstrParams.Add("[" & spCurrParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spCurrParam.ParameterName)
            Next

            strQuery = "UPDATE [InventoryTransferLog] SET " & String.Join(", ", lstrParams.ToArray) & " WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                ' As in the other overloads, the number of affected rows is not checked.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Update: Error updating record in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

    End Sub

#Region " GetDataRow "

    'Fills a data row with the first record of the table, or Nothing if not row is found
    Friend Shared Function GetDataRow() As clsDrInventoryTransferLog

        ' Returns one row from an unfiltered SELECT without ORDER BY, so which row counts as first
        ' depends on the server's plan; an empty table gives Nothing. The whole table is read into
        ' memory to pick that one row.
        Dim drReturn As clsDrInventoryTransferLog = Nothing

        Try
            Dim strQuery As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' A new connection is opened here rather than taking one from a caller, so this read
            ' runs outside any transaction a caller holds on its own connection.
            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlClient.SqlCommand(strQuery, scConn)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTemp As New clsDtInventoryTransferLog
                            ' Fill loads every returned row into the typed table, matching result
                            ' columns to table columns by name.
                            sdaAdapter.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                ' Rows(0) is typed as DataRow, and assigning it to a
                                ' clsDrInventoryTransferLog converts it at run time, so this
                                ' relies on the typed table creating rows of that class. Disposing
                                ' dtTemp does not clear its rows, so the returned row stays
                                ' readable.
                                drReturn = dtTemp.Rows(0)
                            End If
                        End Using 'dtTemp
                    End Using 'sdaAdapter

                End Using 'scCommand
                scConn.Close()
            End Using 'scConnection

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

    'Fills a data row with the first record of the table according to the specified parameters, or Nothing if not row is found
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrInventoryTransferLog

        ' Filters with equality on each parameter's column, joined by AND. For example, @StoreID =
        ' 3 and @Type = 1 give "WHERE [StoreID] = @StoreID AND [Type] = @Type". With no parameters
        ' no WHERE is added, so the result matches the parameterless overload. A DBNull value
        ' never matches under the default ANSI_NULLS setting, because "= NULL" is not true in SQL.
        Dim drReturn As clsDrInventoryTransferLog = Nothing

        Try
            Dim lstrParams As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            For Each spCurrParam As SqlClient.SqlParameter In aspParams
                If Not spCurrParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrParam.ParameterName)
                End If
                ' Trim strips '@' from both ends of the name, unlike TrimStart in the Update
                ' overloads. The placeholder still uses the full name.
                lstrParams.Add("[" & spCurrParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrParam.ParameterName)
            Next
            If lstrParams.Count > 0 Then
                ' Join here is the Visual Basic Strings.Join, which places " AND " between the
                ' conditions in parameter order.
                strQuery &= " WHERE " & Join(lstrParams.ToArray, " AND ")
            End If

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlClient.SqlCommand(strQuery, scConn)
                    scCommand.CommandTimeout = 15
                    ' The placeholders in the text and the parameter names come from the same
                    ' ParameterName, so they always match. AddRange attaches the caller's objects,
                    ' so they cannot be reused in another call.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTemp As New clsDtInventoryTransferLog
                            sdaAdapter.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                drReturn = dtTemp.Rows(0)
                            End If
                        End Using 'dtTemp
                    End Using 'sdaAdapter

                End Using 'scCommand
                scConn.Close()
            End Using 'scConnection

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

    'Fills a data row with the first record of the table according to the specified parameters, or Nothing if not row is found
    ' Find using the LIKE statement for CHAR and VARCHAR columns
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrInventoryTransferLog

        ' Works like the filtered GetDataRow, except that a parameter whose Value is a String is
        ' compared with LIKE. Wildcards must therefore be in the value: "%Box%" matches any text
        ' containing Box, and a value with no % or _ behaves as an exact match.
        Dim drReturn As clsDrInventoryTransferLog = Nothing

        Try
            Dim lstrParams As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            For Each spCurrParam As SqlClient.SqlParameter In aspParams
                If Not spCurrParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrParam.ParameterName)
                End If
                ' The test reads Value, not SqlDbType. A VarChar parameter holding Nothing, DBNull
                ' or a SqlString therefore still gets "=".
                If TypeOf spCurrParam.Value Is String Then
                    lstrParams.Add("[" & spCurrParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spCurrParam.ParameterName)
                Else
                    lstrParams.Add("[" & spCurrParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrParam.ParameterName)
                End If
            Next
            If lstrParams.Count > 0 Then
                strQuery &= " WHERE " & Join(lstrParams.ToArray, " AND ")
            End If

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlClient.SqlCommand(strQuery, scConn)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTemp As New clsDtInventoryTransferLog
                            sdaAdapter.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                ' Any number of rows may match a LIKE pattern, but only the first
                                ' returned is kept.
                                drReturn = dtTemp.Rows(0)
                            End If
                        End Using 'dtTemp
                    End Using 'sdaAdapter

                End Using 'scCommand
                scConn.Close()
            End Using 'scConnection

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

    'Fills a data row with the first record of the table with the correpsonding ID (primary key), or Nothing if not row is found
    Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrInventoryTransferLog

        Dim drReturn As clsDrInventoryTransferLog = Nothing

        Try
            ' The WHERE clause selects by ID. If several rows shared the ID, only the first
            ' returned would be kept; if none has it, Nothing is returned.
            Dim strQuery As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID"

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlClient.SqlCommand(strQuery, scConn)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Int32 argument, the same type the
                    ' Update overloads set explicitly.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTemp As New clsDtInventoryTransferLog
                            sdaAdapter.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                drReturn = dtTemp.Rows(0)
                            End If
                        End Using 'dtTemp
                    End Using 'sdaAdapter

                End Using 'scCommand
                scConn.Close()
            End Using 'scConnection

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

#End Region 'GetDataRow

#Region " GetDataTable "

    'Fills a data table with all rows from the table
    Friend Shared Function GetDataTable() As clsDtInventoryTransferLog

        ' Returns every row with no ORDER BY. An empty table gives an empty
        ' clsDtInventoryTransferLog, never Nothing.
        Dim dtReturn As clsDtInventoryTransferLog

        Try
            Dim strQuery As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlClient.SqlCommand(strQuery, scConn)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' The table is created inside the adapter's Using but not disposed,
                        ' because it is handed to the caller.
                        dtReturn = New clsDtInventoryTransferLog
                        sdaAdapter.Fill(dtReturn)

                    End Using 'sdaAdapter

                End Using 'scCommand
                scConn.Close()
            End Using 'scConnection

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        ' This line is reached only after Fill succeeded, since any failure has already left
        ' through the Catch, so dtReturn is always assigned here.
        Return dtReturn

    End Function

    'Fills a data table with all rows from the table with sorted results
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtInventoryTransferLog

        ' Returns every row ordered by strOrderBy. The sort text is appended to the SQL rather
        ' than bound, because a SqlParameter can carry values but not column names or directions.
        Dim dtReturn As clsDtInventoryTransferLog

        Try
            ' Only a comma list of plain, bracketed or dotted column names, each with an optional
            ' ASC or DESC, passes. "[DateTransferred] DESC, [ID]" is accepted, while extra words,
            ' quotes, semicolons, dashes or parentheses are refused before the query is built.
            ' Nothing skips this check.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
                ' Thrown inside the Try, so it reaches the caller wrapped in a second
                ' ApplicationException whose message repeats this one.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' With IgnoreCase, "dbo.Cost desc" passes the check and yields "... ORDER BY dbo.Cost
            ' desc". Column names are not checked against the table, so an unknown name fails on
            ' the server instead.
            Dim strQuery As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] ORDER BY " & strOrderBy

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlClient.SqlCommand(strQuery, scConn)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtReturn = New clsDtInventoryTransferLog
                        ' Rows arrive in the requested order, and the filled table keeps that
                        ' order.
                        sdaAdapter.Fill(dtReturn)

                    End Using 'sdaAdapter

                End Using 'scCommand
                scConn.Close()
            End Using 'scConnection

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    'Fills a data table with all rows from the table according to the specified parameters
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtInventoryTransferLog

        ' Returns every row whose named columns equal the parameters, joined by AND. For example,
        ' @ItemID = 42 gives "WHERE [ItemID] = @ItemID". With no parameters the whole table is
        ' returned, as in the parameterless overload.
        Dim dtReturn As clsDtInventoryTransferLog

        Try
            Dim lstrParams As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            For Each spCurrParam As SqlClient.SqlParameter In aspParams
                If Not spCurrParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrParam.ParameterName)
                End If
                ' "=" is used for every value type, strings included. GetDataRowLike is the only
                ' method in this file that switches to LIKE.
                lstrParams.Add("[" & spCurrParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrParam.ParameterName)
            Next
            If lstrParams.Count > 0 Then
                strQuery &= " WHERE " & Join(lstrParams.ToArray, " AND ")
            End If

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCommand As New SqlClient.SqlCommand(strQuery, scConn)
                    scCommand.CommandTimeout = 15
                    ' The caller's parameter objects are bound to this command, so they have to be
                    ' recreated for any further call.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtReturn = New clsDtInventoryTransferLog
                        sdaAdapter.Fill(dtReturn)

                    End Using 'sdaAdapter

                End Using 'scCommand
                scConn.Close()
            End Using 'scConnection

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        ' An empty result is an empty table, not Nothing, so callers can check Rows.Count without
        ' a null test.
        Return dtReturn

    End Function


#End Region 'GetDataTable

End Class
