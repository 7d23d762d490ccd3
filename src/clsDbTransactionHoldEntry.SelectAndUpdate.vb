' Provides shared routines that update and select rows of the TransactionHoldEntry table through
' ADO.NET SqlClient. The Update overloads come in a full-column form and a partial form that takes
' a ParamArray of SqlParameter, and each form has a variant that also takes a SqlTransaction. The
' Update overloads run on a connection the caller supplies, owns and has already opened. The
' GetDataRow overloads open their own connection from Settings.RmsConnectionString, fill a
' clsDtTransactionHoldEntry and return only the first row, or Nothing. Every method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that keeps
' the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

    ''' <summary>
    ''' Update row in database table "TransactionHoldEntry".
    ''' </summary>
    ''' <remarks>Auto-generated.</remarks>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strEntryKey As String, ByVal intStoreID As Integer, ByVal intTransactionHoldID As Integer, ByVal intRecallID As Integer, ByVal strDescription As String, ByVal dblQuantityPurchased As Double, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, ByVal decPrice As Decimal, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal strComment As String, ByVal intDetailID As Integer, ByVal blnTaxable As Boolean, ByVal intItemID As Integer, ByVal intSalesRepID As Integer, ByVal strSerialNumber1 As String, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As Date?, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal intItemTaxID As Integer, ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

        ' The statement writes every selected column except ID, which only identifies the row in
        ' the WHERE clause, and DBTimeStamp, which this method never sets even though the
        ' GetDataRow queries read it.
        Const strSQL As String = "UPDATE [TransactionHoldEntry] SET [EntryKey] = @EntryKey, [StoreID] = @StoreID, [TransactionHoldID] = @TransactionHoldID, [RecallID] = @RecallID, [Description] = @Description, [QuantityPurchased] = @QuantityPurchased, [QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReserved] = @QuantityReserved, [Price] = @Price, [FullPrice] = @FullPrice, [PriceSource] = @PriceSource, [Comment] = @Comment, [DetailID] = @DetailID, [Taxable] = @Taxable, [ItemID] = @ItemID, [SalesRepID] = @SalesRepID, [SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [VoucherNumber] = @VoucherNumber, [VoucherExpirationDate] = @VoucherExpirationDate, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [ItemTaxID] = @ItemTaxID, [ComponentQuantityReserved] = @ComponentQuantityReserved, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID WHERE [ID] = @ID"

        Try
            ' The command is built on the caller's connection with no transaction attached. If
            ' that connection has a pending local SqlTransaction, ADO.NET refuses to run the
            ' command, so use the overload that takes stTransaction in that situation.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A statement that runs longer raises a SqlException,
                ' which reaches the caller wrapped by the generic catch below.
                scCommand.CommandTimeout = 15
                ' @ID feeds only the WHERE clause. If no row has this ID, zero rows change, and
                ' because the row count from ExecuteNonQuery is discarded, the call still returns
                ' normally.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' NVarChar parameters are given no size, so SqlClient sizes each one from its
                ' value. A string argument of Nothing leaves the parameter without a value, and
                ' SQL Server reports that as a missing parameter rather than storing NULL.
                scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' Float parameters carry the Double quantities unchanged. Money parameters below
                ' carry the Decimal prices, and SmallInt carries the Short price source.
                scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
                scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                scCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
                ' A Date? that is Nothing would box to Nothing and leave the parameter unsupplied.
                ' Sending DBNull.Value instead makes the column an explicit NULL.
                If dtVoucherExpirationDate Is Nothing Then
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
                ' The same Nothing-to-DBNull mapping as for the voucher expiration date, so that a
                ' Nothing TransactionTime stores NULL.
                If dtTransactionTime Is Nothing Then
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                ' Runs the single UPDATE. The count of rows it affected is ignored.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Lets a thread abort pass through unchanged instead of being wrapped by the generic
            ' handler below.
            Throw
        Catch ex As Exception
            ' Any other error, whether a connection, SQL, timeout or conversion error, is rethrown
            ' with the table name in the message and the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update row in database table "TransactionHoldEntry".
    ''' </summary>
    ''' <remarks>Auto-generated.</remarks>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ParamArray aspParams As SqlParameter())

        ' Collects one "[Column] = @Column" fragment per caller parameter, so only the columns the
        ' caller names are changed.
        Dim aList As New List(Of String)

        Try

            ' Build parameter list.

            For Each spParam As SqlParameter In aspParams
                ' Column names are taken from the parameter names, so each name must be "@"
                ' followed by the exact column name. A name without the "@" is rejected here,
                ' before any SQL is built.
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For a parameter named "@Price", this adds "[Price] = @Price". If aspParams is
                ' empty, the list stays empty and the statement becomes "SET  WHERE", which is not
                ' valid SQL and fails as a wrapped error.
                aList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Build Sql statement.

            Dim strSQL As String = "UPDATE [TransactionHoldEntry] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"

            ' The statement text is built only from parameter names, while the values stay in the
            ' parameters. A name that matches no column makes SQL Server reject the statement.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' @ID is added here for the WHERE clause, so aspParams must not also contain
                ' "@ID", or the command ends up with the same parameter declared twice.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects themselves are attached to this command. A
                ' SqlParameter can belong to only one parameter collection, so passing the same
                ' instances to a second call raises an error.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update row in database table "TransactionHoldEntry".
    ''' </summary>
    ''' <remarks>Auto-generated.</remarks>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strEntryKey As String, ByVal intStoreID As Integer, ByVal intTransactionHoldID As Integer, ByVal intRecallID As Integer, ByVal strDescription As String, ByVal dblQuantityPurchased As Double, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, ByVal decPrice As Decimal, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal strComment As String, ByVal intDetailID As Integer, ByVal blnTaxable As Boolean, ByVal intItemID As Integer, ByVal intSalesRepID As Integer, ByVal strSerialNumber1 As String, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As Date?, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal intItemTaxID As Integer, ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

        ' Same full-column statement as the non-transactional overload. It differs only in that
        ' the command joins the caller's transaction.
        Const strSQL As String = "UPDATE [TransactionHoldEntry] SET [EntryKey] = @EntryKey, [StoreID] = @StoreID, [TransactionHoldID] = @TransactionHoldID, [RecallID] = @RecallID, [Description] = @Description, [QuantityPurchased] = @QuantityPurchased, [QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReserved] = @QuantityReserved, [Price] = @Price, [FullPrice] = @FullPrice, [PriceSource] = @PriceSource, [Comment] = @Comment, [DetailID] = @DetailID, [Taxable] = @Taxable, [ItemID] = @ItemID, [SalesRepID] = @SalesRepID, [SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [VoucherNumber] = @VoucherNumber, [VoucherExpirationDate] = @VoucherExpirationDate, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [ItemTaxID] = @ItemTaxID, [ComponentQuantityReserved] = @ComponentQuantityReserved, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID WHERE [ID] = @ID"

        Try

            ' Enlisting the command in stTransaction lets it run on a connection that has a
            ' pending local transaction, and stTransaction must belong to scConnection. The change
            ' is committed or rolled back only when the caller ends that transaction.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
                scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                scCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
                ' As in the non-transactional overload, a Nothing date is sent as DBNull.Value so
                ' that the column is set to NULL.
                If dtVoucherExpirationDate Is Nothing Then
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
                If dtTransactionTime Is Nothing Then
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                ' Nothing is committed here. If the caller rolls back stTransaction, this update
                ' is undone.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update row in database table "TransactionHoldEntry".
    ''' </summary>
    ''' <remarks>Auto-generated.</remarks>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ParamArray aspParams As SqlParameter())

        ' Same partial-update logic as the non-transactional ParamArray overload, but it runs
        ' inside the caller's transaction.
        Dim aList As New List(Of String)

        Try

            ' Build parameter list.

            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' TrimStart strips only the leading "@". As above, an empty aspParams yields
                ' invalid SQL, and a caller-supplied "@ID" clashes with the key parameter.
                aList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Build Sql statement.

            Dim strSQL As String = "UPDATE [TransactionHoldEntry] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"

            ' The command joins stTransaction, so this partial update stays uncommitted until the
            ' caller commits.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' These are again the caller's own parameter instances, so they cannot be reused
                ' in another command afterwards.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Select row from database table "TransactionHoldEntry".
    ''' </summary>
    ''' <remarks>Auto-generated.</remarks>
    Friend Overloads Shared Function GetDataRow() As clsDrTransactionHoldEntry

        ' Stays Nothing unless the query returns at least one row, so callers must check for
        ' Nothing.
        Dim drRow As clsDrTransactionHoldEntry = Nothing

        Try

            ' There is no WHERE and no ORDER BY, so every row of the table is read and the
            ' database alone decides which row comes first.
            Const strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            ' This opens a new connection from the application settings instead of using a
            ' caller's connection, so the query runs outside any transaction the caller holds.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The adapter runs the command and loads its results into the typed table.
                    Using daAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New clsDtTransactionHoldEntry
                            ' Fill loads every returned row into memory, even though only the
                            ' first row is kept.
                            daAdapter.Fill(dtTable)
                            ' The cast assumes that the rows of clsDtTransactionHoldEntry are
                            ' clsDrTransactionHoldEntry instances. When the table is empty, drRow
                            ' remains Nothing.
                            If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)
                        End Using
                    End Using
                End Using
                ' Closes explicitly before the Using block disposes the connection, which returns
                ' it to the pool.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures while connecting or reading are wrapped the same way the Update failures
            ' are, with the original as InnerException.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Select a row from database table "TransactionHoldEntry".
    ''' </summary>
    ''' <returns>
    ''' Returns a single data row. Returns Nothing if no row found for specified criteria.
    ''' </returns>
    ''' <remarks>Auto-generated.</remarks>
    Friend Overloads Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry

        ' Returns the first matching row, or Nothing when no row matches the criteria.
        Dim drRow As clsDrTransactionHoldEntry = Nothing

        Try

            ' Build parameter list.

            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' As in Update, each parameter name must be "@" plus a column name, because the
                ' WHERE clause is built from these names.
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes "@" from both ends, not just the start. For a name such as
                ' "@StoreID", this gives "[StoreID] = @StoreID".
                aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Build Sql statement.

            Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
            ' The criteria are joined with AND. For example, "@StoreID" with value 1 and "@ItemID"
            ' with value 5 produce "WHERE [StoreID] = @StoreID AND [ItemID] = @ItemID". With no
            ' parameters, no WHERE is added and the whole table is read.
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' A parameter whose Value is DBNull becomes "= NULL", which matches no rows
                    ' under SQL Server's default ANSI null handling. The caller's parameter
                    ' instances become bound to this command, just as in Update.
                    scCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New clsDtTransactionHoldEntry
                            daAdapter.Fill(dtTable)
                            ' When several rows match, only the first row the server returns is
                            ' kept, because the query has no ORDER BY.
                            If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        ' Returns Nothing when nothing matched. The connection is already closed at this point.
        Return drRow

    End Function

    ''' <summary>
    ''' Select a row from database table "TransactionHoldEntry".
    ''' </summary>
    ''' <returns>
    ''' Returns a single data row. Returns Nothing if no row found for specified criteria.
    ''' Like used instead of equals for filtering string fields.
    ''' </returns>
    ''' <remarks>Auto-generated.</remarks>
    Friend Overloads Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry

        ' Same flow as GetDataRow with criteria. The difference is that string criteria are
        ' matched with LIKE.
        Dim drRow As clsDrTransactionHoldEntry = Nothing

        Try

            ' Build parameter list.

            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The same rule applies: each parameter name must start with "@" and name a
                ' column.
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A String
                ' value gets LIKE, and anything else, including DBNull, gets "=".
                If TypeOf spParam.Value Is String Then
                    ' The caller supplies any wildcards. For example, a value of "ABC%" matches
                    ' "ABC123". Without wildcards, LIKE matches only the text as given.
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and booleans are compared with plain equality, just as in
                    ' GetDataRow.
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Build Sql statement.

            Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
            ' The LIKE and equality conditions are joined with AND. If no parameters are passed,
            ' there is no WHERE clause and the whole table is read.
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's parameters supply the values for the conditions built above.
                    scCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New clsDtTransactionHoldEntry
                            daAdapter.Fill(dtTable)
                            ' Only the first row returned is kept. With wildcards, many rows may
                            ' match.
                            If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Errors are wrapped in the same way as in the other select methods.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        ' Returns the first row that matched, or Nothing when none did.
        Return drRow

    End Function

End Class
