' Reads and writes rows of the OrderEntry table through parameterized SQL: one insert, six update
' overloads and a fetch that returns the first row as a typed clsDrOrderEntry. The overloads
' differ in who owns the connection. Those given no connection open and close their own from
' Settings.RmsConnectionString. Those given one use it as it stands, and those also given a
' transaction enlist their command in it. Full-row updates rewrite every written column but ID,
' matched by ID, while the ParamArray updates build their SET list from the passed parameters'
' names. Thread aborts pass through unchanged and other failures are rewrapped.
Partial Friend NotInheritable Class clsDbOrderEntry

#Region " Namespace Level Methods "

    ''' <summary>
    ''' Adds one OrderEntry row on the caller's connection inside the caller's transaction. The
    ''' connection is neither opened nor closed here, so it must already be open and stays open
    ''' afterwards, and committing or rolling back is left to whoever owns stTransaction. ID is
    ''' written explicitly from intID, so the caller supplies the key.
    ''' </summary>
    Friend Shared Overloads Sub Insert( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal decCost As Decimal, _
            ByVal intStoreID As Integer, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal decFullPrice As Decimal, _
            ByVal shtPriceSource As Int16, _
            ByVal decPrice As Decimal, _
            ByVal dblQuantityOnOrder As Double, _
            ByVal intSalesRepID As Integer, _
            ByVal intTaxable As Integer, _
            ByVal intDetailID As Integer, _
            ByVal strDescription As String, _
            ByVal dblQuantityRTD As Double, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strComment As String, _
            ByVal intDiscountReasonCodeID As Integer, _
            ByVal intReturnReasonCodeID As Integer, _
            ByVal intTaxChangeReasonCodeID As Integer, _
            ByVal dtTransactionTime As DateTime?, _
            ByVal blnIsAddMoney As Boolean, _
            ByVal intVoucherID As Integer)

        ' Prefix for the wrapped error message, so a failure reads "clsDbOrderEntry.Insert: Error
        ' inserting record to table "OrderEntry": " followed by the inner message.
        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.Insert"

        ' The column list and the VALUES list run in the same order, one named placeholder per
        ' column. Adding a column means extending both lists here and adding a matching
        ' Parameters.Add call below. DBTimeStamp is not written.
        Dim strSql As String = "INSERT INTO [OrderEntry] (" & _
                "[Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID]) " & _
                "VALUES (" & _
                "@Cost, " & _
                "@StoreID, " & _
                "@ID, " & _
                "@OrderID, " & _
                "@ItemID, " & _
                "@FullPrice, " & _
                "@PriceSource, " & _
                "@Price, " & _
                "@QuantityOnOrder, " & _
                "@SalesRepID, " & _
                "@Taxable, " & _
                "@DetailID, " & _
                "@Description, " & _
                "@QuantityRTD, " & _
                "@LastUpdated, " & _
                "@Comment, " & _
                "@DiscountReasonCodeID, " & _
                "@ReturnReasonCodeID, " & _
                "@TaxChangeReasonCodeID, " & _
                "@TransactionTime, " & _
                "@IsAddMoney, " & _
                "@VoucherID)"

        Try
            ' Only the command is disposed at the end of this Using; the caller's connection and
            ' transaction are untouched.
            Using cmdToExecute As SqlClient.SqlCommand = scConnection.CreateCommand
                cmdToExecute.CommandText = strSql
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command carries that transaction. Setting it also makes
                ' the insert part of the caller's unit of work.
                cmdToExecute.Transaction = stTransaction
                ' After fifteen seconds the client abandons the statement and throws, which lands
                ' in the general Catch below and is rewrapped.
                cmdToExecute.CommandTimeout = 15
                ' Each placeholder is bound by name with an explicit SQL type, so the order of
                ' these calls need not match the column order in strSql, but every placeholder
                ' must be bound.
                cmdToExecute.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmdToExecute.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmdToExecute.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmdToExecute.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmdToExecute.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmdToExecute.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmdToExecute.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdToExecute.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmdToExecute.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                ' The description and comment strings are passed as given; unlike TransactionTime
                ' below, they are not mapped to DBNull here.
                cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdToExecute.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdToExecute.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmdToExecute.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmdToExecute.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                ' A TransactionTime with no value becomes SQL NULL, and one with a value sends its
                ' DateTime. No other value-typed argument in this signature can express NULL.
                If dtTransactionTime Is Nothing Then
                    cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmdToExecute.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmdToExecute.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                ' The affected-row count returned here is discarded; success means only that the
                ' statement ran without an exception.
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' The abort handler must stay ahead of the general Catch, because a
            ' ThreadAbortException also matches Exception. The bare Throw lets it continue with
            ' its own type and stack instead of being wrapped.
            Throw
        Catch ex As Exception
            ' Any other failure, including SQL errors and the timeout, is rethrown as an
            ' ApplicationException whose message carries the procedure name and the inner message,
            ' with the original kept as InnerException.
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites every column but ID on the row whose ID equals intID, using a private connection
    ''' opened for this call. The statement therefore commits on its own and is not part of any
    ''' transaction the caller may hold. Use the overloads that take a connection and transaction
    ''' when it must be.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal decCost As Decimal, _
            ByVal intStoreID As Integer, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal decFullPrice As Decimal, _
            ByVal shtPriceSource As Int16, _
            ByVal decPrice As Decimal, _
            ByVal dblQuantityOnOrder As Double, _
            ByVal intSalesRepID As Integer, _
            ByVal intTaxable As Integer, _
            ByVal intDetailID As Integer, _
            ByVal strDescription As String, _
            ByVal dblQuantityRTD As Double, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strComment As String, _
            ByVal intDiscountReasonCodeID As Integer, _
            ByVal intReturnReasonCodeID As Integer, _
            ByVal intTaxChangeReasonCodeID As Integer, _
            ByVal dtTransactionTime As DateTime?, _
            ByVal blnIsAddMoney As Boolean, _
            ByVal intVoucherID As Integer)

        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.Update"

        ' ID appears only in the WHERE clause, so this cannot change a row's key. If no row has
        ' that ID, the statement affects zero rows and no error is raised, since the count is not
        ' checked.
        Dim strSql As String = "UPDATE [OrderEntry] SET " & _
                "[Cost] = @Cost, " & _
                "[StoreID] = @StoreID, " & _
                "[OrderID] = @OrderID, " & _
                "[ItemID] = @ItemID, " & _
                "[FullPrice] = @FullPrice, " & _
                "[PriceSource] = @PriceSource, " & _
                "[Price] = @Price, " & _
                "[QuantityOnOrder] = @QuantityOnOrder, " & _
                "[SalesRepID] = @SalesRepID, " & _
                "[Taxable] = @Taxable, " & _
                "[DetailID] = @DetailID, " & _
                "[Description] = @Description, " & _
                "[QuantityRTD] = @QuantityRTD, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[Comment] = @Comment, " & _
                "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                "[TransactionTime] = @TransactionTime, " & _
                "[IsAddMoney] = @IsAddMoney, " & _
                "[VoucherID] = @VoucherID " & _
                "WHERE [ID] = @ID"

        Try
            ' Settings.RmsConnectionString supplies the database for every self-connecting method
            ' in this class; the Using disposes the connection even when the command throws.
            Using scToOpen As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scToOpen.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(strSql, scToOpen)
                    cmdToExecute.CommandTimeout = 15
                    ' @ID is bound first here, but placement does not matter because parameters
                    ' are matched by name.
                    cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdToExecute.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdToExecute.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmdToExecute.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmdToExecute.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    cmdToExecute.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                    cmdToExecute.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    cmdToExecute.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    cmdToExecute.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    cmdToExecute.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                    cmdToExecute.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmdToExecute.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cmdToExecute.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                    cmdToExecute.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                    cmdToExecute.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                    If dtTransactionTime Is Nothing Then
                        cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If
                    cmdToExecute.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    cmdToExecute.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    cmdToExecute.ExecuteNonQuery()
                End Using
                ' Close on the success path; if anything above throws, End Using still disposes
                ' and so closes the connection.
                scToOpen.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' All the update overloads share the "clsDbOrderEntry.Update" prefix, so the message
            ' alone does not tell which overload failed.
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error updating record in table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Updates only the columns named by the given parameters on the row with ID intID, on its own
    ''' connection. Each parameter's name, minus the leading @, is taken as the column name, so the
    ''' caller chooses the columns, their SQL types and their values.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal intID As Integer, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter())

        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.Update"

        ' Collects one "[Column] = @Column" fragment per parameter, in the order passed.
        Dim lstFields As New List(Of String)

        Try
            For Each spToAdd As SqlClient.SqlParameter In aspParams
                ' A name without a leading @ is rejected before any SQL is built. Because this
                ' Throw sits inside the Try, the general Catch rewraps it. A parameter named Price
                ' therefore surfaces as "clsDbOrderEntry.Update: Error updating record in table
                ' "OrderEntry": Parameter name missing leading '@'. Parameter: Price".
                If Not spToAdd.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spToAdd.ParameterName)
                ' TrimStart strips every leading @, and the remainder is bracketed as the column,
                ' e.g. "@Price" gives "[Price] = @Price".
                lstFields.Add("[" & spToAdd.ParameterName.TrimStart("@"c) & "] = " & spToAdd.ParameterName)
            Next
            ' For parameters @Price and @Comment this yields "UPDATE [OrderEntry] SET [Price] =
            ' @Price, [Comment] = @Comment WHERE [ID] = @ID". With no parameters the SET list is
            ' empty and the server rejects the statement, which reaches the caller as the wrapped
            ' ApplicationException.
            Dim strSql As String = "UPDATE [OrderEntry] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

            ' A private connection again, so this partial update commits on its own as soon as
            ' ExecuteNonQuery returns.
            Using scToOpen As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scToOpen.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(strSql, scToOpen)
                    cmdToExecute.CommandTimeout = 15
                    ' Callers must not pass their own @ID. It would be bound a second time
                    ' alongside this one and would also put [ID] into the SET list.
                    cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's SqlParameter instances themselves to this
                    ' command's collection, so their types, sizes and values are sent exactly as
                    ' the caller set them.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    cmdToExecute.ExecuteNonQuery()
                End Using
                scToOpen.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error updating record in table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Full-row update like the one above, but on the caller's connection, which must already be
    ''' open and is left open. No transaction is assigned to the command, so this overload fits a
    ''' connection with no pending local transaction; SqlClient refuses to run it on one that has
    ''' one.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal decCost As Decimal, _
            ByVal intStoreID As Integer, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal decFullPrice As Decimal, _
            ByVal shtPriceSource As Int16, _
            ByVal decPrice As Decimal, _
            ByVal dblQuantityOnOrder As Double, _
            ByVal intSalesRepID As Integer, _
            ByVal intTaxable As Integer, _
            ByVal intDetailID As Integer, _
            ByVal strDescription As String, _
            ByVal dblQuantityRTD As Double, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strComment As String, _
            ByVal intDiscountReasonCodeID As Integer, _
            ByVal intReturnReasonCodeID As Integer, _
            ByVal intTaxChangeReasonCodeID As Integer, _
            ByVal dtTransactionTime As DateTime?, _
            ByVal blnIsAddMoney As Boolean, _
            ByVal intVoucherID As Integer)

        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.Update"

        Dim strSql As String = "UPDATE [OrderEntry] SET " & _
                "[Cost] = @Cost, " & _
                "[StoreID] = @StoreID, " & _
                "[OrderID] = @OrderID, " & _
                "[ItemID] = @ItemID, " & _
                "[FullPrice] = @FullPrice, " & _
                "[PriceSource] = @PriceSource, " & _
                "[Price] = @Price, " & _
                "[QuantityOnOrder] = @QuantityOnOrder, " & _
                "[SalesRepID] = @SalesRepID, " & _
                "[Taxable] = @Taxable, " & _
                "[DetailID] = @DetailID, " & _
                "[Description] = @Description, " & _
                "[QuantityRTD] = @QuantityRTD, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[Comment] = @Comment, " & _
                "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                "[TransactionTime] = @TransactionTime, " & _
                "[IsAddMoney] = @IsAddMoney, " & _
                "[VoucherID] = @VoucherID " & _
                "WHERE [ID] = @ID"

        Try
            ' CreateCommand ties the command to the caller's connection; disposing the command at
            ' End Using leaves that connection open.
            Using cmdToExecute As SqlClient.SqlCommand = scConnection.CreateCommand
                cmdToExecute.CommandText = strSql
                ' Same fifteen-second limit as every other statement here; a timeout surfaces as
                ' the wrapped ApplicationException.
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdToExecute.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmdToExecute.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmdToExecute.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmdToExecute.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmdToExecute.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmdToExecute.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmdToExecute.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdToExecute.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmdToExecute.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdToExecute.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdToExecute.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmdToExecute.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmdToExecute.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                If dtTransactionTime Is Nothing Then
                    cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmdToExecute.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmdToExecute.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error updating record in table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial update driven by parameter names, as in the private-connection ParamArray overload,
    ''' but run on the caller's open connection without assigning a transaction.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal intID As Integer, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter())

        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.Update"

        Dim lstFields As New List(Of String)

        Try
            For Each spToAdd As SqlClient.SqlParameter In aspParams
                If Not spToAdd.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spToAdd.ParameterName)
                lstFields.Add("[" & spToAdd.ParameterName.TrimStart("@"c) & "] = " & spToAdd.ParameterName)
            Next
            ' The SQL is assembled before any command is created, so a bad parameter name fails
            ' without touching the connection.
            Dim strSql As String = "UPDATE [OrderEntry] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

            Using cmdToExecute As SqlClient.SqlCommand = scConnection.CreateCommand
                cmdToExecute.CommandText = strSql
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Caller parameters are added after @ID; the order is irrelevant since they are
                ' bound by name.
                cmdToExecute.Parameters.AddRange(aspParams)
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error updating record in table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Full-row update on the caller's connection and inside the caller's transaction, the
    ''' counterpart of Insert. Several inserts and updates can share one transaction and be
    ''' committed or rolled back together by its owner.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal decCost As Decimal, _
            ByVal intStoreID As Integer, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal decFullPrice As Decimal, _
            ByVal shtPriceSource As Int16, _
            ByVal decPrice As Decimal, _
            ByVal dblQuantityOnOrder As Double, _
            ByVal intSalesRepID As Integer, _
            ByVal intTaxable As Integer, _
            ByVal intDetailID As Integer, _
            ByVal strDescription As String, _
            ByVal dblQuantityRTD As Double, _
            ByVal dtLastUpdated As DateTime, _
            ByVal strComment As String, _
            ByVal intDiscountReasonCodeID As Integer, _
            ByVal intReturnReasonCodeID As Integer, _
            ByVal intTaxChangeReasonCodeID As Integer, _
            ByVal dtTransactionTime As DateTime?, _
            ByVal blnIsAddMoney As Boolean, _
            ByVal intVoucherID As Integer)

        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.Update"

        Dim strSql As String = "UPDATE [OrderEntry] SET " & _
                "[Cost] = @Cost, " & _
                "[StoreID] = @StoreID, " & _
                "[OrderID] = @OrderID, " & _
                "[ItemID] = @ItemID, " & _
                "[FullPrice] = @FullPrice, " & _
                "[PriceSource] = @PriceSource, " & _
                "[Price] = @Price, " & _
                "[QuantityOnOrder] = @QuantityOnOrder, " & _
                "[SalesRepID] = @SalesRepID, " & _
                "[Taxable] = @Taxable, " & _
                "[DetailID] = @DetailID, " & _
                "[Description] = @Description, " & _
                "[QuantityRTD] = @QuantityRTD, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[Comment] = @Comment, " & _
                "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                "[TransactionTime] = @TransactionTime, " & _
                "[IsAddMoney] = @IsAddMoney, " & _
                "[VoucherID] = @VoucherID " & _
                "WHERE [ID] = @ID"

        Try
            Using cmdToExecute As SqlClient.SqlCommand = scConnection.CreateCommand
                cmdToExecute.CommandText = strSql
                ' With the command enlisted, the change stays uncommitted until the caller commits
                ' stTransaction and is undone if it is rolled back.
                cmdToExecute.Transaction = stTransaction
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdToExecute.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmdToExecute.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmdToExecute.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmdToExecute.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmdToExecute.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmdToExecute.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmdToExecute.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdToExecute.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmdToExecute.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdToExecute.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdToExecute.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmdToExecute.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmdToExecute.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                If dtTransactionTime Is Nothing Then
                    cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmdToExecute.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmdToExecute.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error updating record in table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial update driven by parameter names on the caller's connection and transaction, so
    ''' selected columns can change within the same unit of work as other writes.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intID As Integer, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter())

        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.Update"

        Dim lstFields As New List(Of String)

        Try
            For Each spToAdd As SqlClient.SqlParameter In aspParams
                If Not spToAdd.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spToAdd.ParameterName)
                lstFields.Add("[" & spToAdd.ParameterName.TrimStart("@"c) & "] = " & spToAdd.ParameterName)
            Next
            Dim strSql As String = "UPDATE [OrderEntry] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

            Using cmdToExecute As SqlClient.SqlCommand = scConnection.CreateCommand
                cmdToExecute.CommandText = strSql
                ' Enlists the command in the caller's transaction; a rollback of stTransaction
                ' undoes this update too.
                cmdToExecute.Transaction = stTransaction
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.AddRange(aspParams)
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error updating record in table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Returns the first OrderEntry row as a typed clsDrOrderEntry, or Nothing when the table is
    ''' empty. It uses its own connection and selects with no WHERE clause, so the row it returns is
    ''' whichever one the server yields first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrOrderEntry

        Const THIS_PROCEDURE_NAME As String = "clsDbOrderEntry.GetDataRow"

        ' Stays Nothing unless the filled table has at least one row, which is how an empty table
        ' reaches the caller.
        Dim drReturn As clsDrOrderEntry = Nothing

        ' Reads every column the write methods use plus DBTimeStamp, which none of them write;
        ' there is no filter or ORDER BY.
        Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

        Try
            Using scToOpen As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scToOpen.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(strSql, scToOpen)
                    cmdToExecute.CommandTimeout = 15
                    ' The adapter runs the command on the connection already opened above and
                    ' loads the result into the typed table.
                    Using sdaToFill As New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using dtReturn As New clsDtOrderEntry
                            ' Fill loads every row the query returns into dtReturn, though only
                            ' the first is kept.
                            sdaToFill.Fill(dtReturn)
                            ' The cast relies on clsDtOrderEntry creating its rows as
                            ' clsDrOrderEntry. The row object is kept after dtReturn is disposed
                            ' at End Using.
                            If dtReturn.Rows.Count > 0 Then drReturn = CType(dtReturn.Rows(0), clsDrOrderEntry)
                        End Using    ' Dispose dtReturn.
                    End Using
                End Using
                ' Explicit close on success; the enclosing Using disposes the connection on
                ' failure as well.
                scToOpen.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(THIS_PROCEDURE_NAME & ": Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try

        ' Returned outside the Try, so reaching this line means the query succeeded, whether or
        ' not it found a row.
        Return drReturn

    End Function

#End Region

End Class
