' Writes rows of the TransactionEntry table with parameterized SQL: one Insert and six Update
' overloads. The Update overloads come in three connection modes (a fresh connection from
' settings, the caller's connection, or the caller's connection plus transaction), and each mode
' has a full-row form and a partial form. Full-row forms bind every column with a fixed SQL type
' and send DBNull when ComputedQuantity or TransactionTime has no value. Partial forms build the
' SET list from the names of caller-built SqlParameter objects. Every method wraps failures in an
' ApplicationException that keeps the original as its inner exception, except
' ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbTransactionEntry

	''' <summary>
	''' Inserts one row inside the caller's connection and transaction. The connection must already
	''' be open, and this method neither commits nor closes anything, so the caller decides whether
	''' the row survives. The ID is supplied by the caller and written explicitly rather than
	''' generated here. Nothing is returned, so a caller that needs confirmation must query
	''' afterwards.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Double?, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

		Try
			' Each column in the first list is paired by name with a placeholder in the VALUES
			' list and with a Parameters.Add call below. Adding or removing a column means editing
			' all three places here, plus the three full-row UPDATE statements further down.
			Dim strSQL As String = _
				"INSERT INTO [TransactionEntry] " & _
			 	"([Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID]) " & _
			  	"VALUES " & _
				"(@Commission, @Cost, @FullPrice, @StoreID, @ID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID)"

			' Passing stTransaction makes the insert part of the caller's unit of work. The Using
			' disposes only the command; the connection and transaction stay owned by the caller.
			Using cmdExec As New SqlCommand(strSQL, scConnection, stTransaction)
				' Fifteen seconds; if the server takes longer, SqlClient raises an exception,
				' which the Catch below wraps like any other failure.
				cmdExec.CommandTimeout = 15
				' Monetary decimals are sent as SQL money, while quantities further down use Float
				' to match their Double arguments.
				cmdExec.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				cmdExec.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdExec.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				cmdExec.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdExec.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdExec.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cmdExec.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdExec.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				cmdExec.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				cmdExec.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				cmdExec.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdExec.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				cmdExec.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				' No size is given, so SqlClient infers it from the string's length. Unlike the
				' two nullable fields below, a Nothing comment is not turned into DBNull here.
				cmdExec.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdExec.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				cmdExec.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				cmdExec.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				cmdExec.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				cmdExec.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				cmdExec.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
				' A Double? with no value becomes DBNull, so the column is stored as NULL. For
				' example, passing Nothing stores NULL, while passing 2.5 stores 2.5.
				If Not dblComputedQuantity.HasValue Then
					cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
				End If
				' Same NULL handling for the timestamp: an empty Date? stores NULL instead of a
				' default date.
				If Not dtTransactionTime.HasValue Then
					cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				End If
				cmdExec.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				cmdExec.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

				' The affected-row count is discarded; a failed insert surfaces only as an
				' exception.
				cmdExec.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Rethrowing keeps a thread abort as its own type so outer handlers still see it,
			' instead of it being wrapped by the general Catch below.
			Throw

		Catch ex As Exception
			' Every other failure, including SQL errors and timeouts, becomes an
			' ApplicationException. Its message names the method and table and appends the
			' original message, and the original is kept as InnerException for callers that need
			' the SqlException details.
			Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Overwrites every column of the row whose ID matches, using a connection it opens and closes
	''' itself, so the update commits on its own outside any caller transaction. If no row has that
	''' ID, nothing changes and no error is raised.
	''' </summary>
	Friend Shared Sub Update(ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Double?, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

		Try
			' The SET list covers every column except ID, which serves only as the WHERE key and
			' so is never changed by an update. The same text is repeated in two other overloads
			' below.
			Dim strSQL As String = _
				"UPDATE [TransactionEntry] SET " & _
				"[Commission] = @Commission, [Cost] = @Cost, [FullPrice] = @FullPrice, [StoreID] = @StoreID, [TransactionNumber] = @TransactionNumber, [ItemID] = @ItemID, [Price] = @Price, [PriceSource] = @PriceSource, [Quantity] = @Quantity, [SalesRepID] = @SalesRepID, [Taxable] = @Taxable, [DetailID] = @DetailID, [Comment] = @Comment, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [SalesTax] = @SalesTax, [QuantityDiscountID] = @QuantityDiscountID, [ItemType] = @ItemType, [ComputedQuantity] = @ComputedQuantity, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID " & _
			 	"WHERE [ID] = @ID"

			' A new connection per call comes from the RmsConnectionString setting; the Using
			' disposes it even when the command throws.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()

				Using cmdExec As New SqlCommand(strSQL, cnSQL)
					cmdExec.CommandTimeout = 15
					' Parameters are matched by name, so adding @ID first does not affect how they
					' bind to the statement.
					cmdExec.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmdExec.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
					cmdExec.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
					cmdExec.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
					cmdExec.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmdExec.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					cmdExec.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					cmdExec.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
					cmdExec.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
					cmdExec.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
					cmdExec.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					cmdExec.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
					cmdExec.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					cmdExec.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					cmdExec.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
					cmdExec.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
					cmdExec.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
					cmdExec.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
					cmdExec.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
					cmdExec.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
					If Not dblComputedQuantity.HasValue Then
						cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
					Else
						cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
					End If
					If Not dtTransactionTime.HasValue Then
						cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
					End If
					cmdExec.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
					cmdExec.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

					' Returns no row count, so updating a missing ID is indistinguishable from
					' success.
					cmdExec.ExecuteNonQuery()

				End Using

				' Closes once the command succeeds; on an exception, Dispose at End Using closes
				' the connection instead.
				cnSQL.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & ex.Message, ex)

		End Try

	End Sub

	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Collects one "[Column] = @Column" fragment per parameter, in the order the parameters
		' were passed.
		Dim lstFields As New List(Of String)

		Try
			For Each spField As SqlParameter In aspParams
				' A missing '@' would make the placeholder in the SQL differ from the parameter
				' name. This exception is caught by the Catch below and wrapped again, so the
				' caller sees the Update prefix followed by this message.
				If Not spField.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spField.ParameterName)
				' The column name comes straight from the parameter name and is not checked
				' against the table's columns. A name that isn't a column fails only when the
				' server runs the statement.
				lstFields.Add("[" & spField.ParameterName.TrimStart("@"c) & "] = " & spField.ParameterName)
			Next
			' Example: for intID = 7 with parameters @Price and @Quantity, the text becomes
			' "UPDATE [TransactionEntry] SET [Price] = @Price, [Quantity] = @Quantity WHERE [ID] =
			' @ID". With no parameters the SET list is empty, the statement is invalid SQL, and
			' the server's error is wrapped below.
			Dim strSQL As String = _
				"UPDATE [TransactionEntry] SET " & _
				String.Join(", ", lstFields.ToArray()) & _
				" WHERE [ID] = @ID"

			' Like the full-row overload above, this runs outside any caller transaction and
			' commits on its own.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()

				Using cmdExec As New SqlCommand(strSQL, cnSQL)
					cmdExec.CommandTimeout = 15
					cmdExec.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's parameters are attached after @ID; because binding is by name,
					' their order only affects the order of the SET list.
					cmdExec.Parameters.AddRange(aspParams)

					cmdExec.ExecuteNonQuery()

				End Using

				cnSQL.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The same wrapping also catches the leading-'@' check above, so that message appears
			' nested after this prefix.
			Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Full-row update on the caller's connection, which must already be open; it is left open
	''' afterwards. No transaction is attached, so if the connection has a pending local
	''' transaction, SqlClient rejects the command and the error is wrapped below.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Double?, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

		Try
			' Same SET list and key as the self-connecting overload; keep all three copies in step
			' with the table.
			Dim strSQL As String = _
				"UPDATE [TransactionEntry] SET " & _
				"[Commission] = @Commission, [Cost] = @Cost, [FullPrice] = @FullPrice, [StoreID] = @StoreID, [TransactionNumber] = @TransactionNumber, [ItemID] = @ItemID, [Price] = @Price, [PriceSource] = @PriceSource, [Quantity] = @Quantity, [SalesRepID] = @SalesRepID, [Taxable] = @Taxable, [DetailID] = @DetailID, [Comment] = @Comment, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [SalesTax] = @SalesTax, [QuantityDiscountID] = @QuantityDiscountID, [ItemType] = @ItemType, [ComputedQuantity] = @ComputedQuantity, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID " & _
				"WHERE [ID] = @ID"

			' Disposing the command here does not close scConnection, which the caller still owns.
			Using cmdExec As New SqlCommand(strSQL, scConnection)
				cmdExec.CommandTimeout = 15
				' The key comes first, but as elsewhere the binding is by name.
				cmdExec.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdExec.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				cmdExec.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdExec.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				cmdExec.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdExec.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cmdExec.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdExec.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				cmdExec.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				cmdExec.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				cmdExec.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdExec.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				cmdExec.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				cmdExec.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdExec.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				cmdExec.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				cmdExec.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				cmdExec.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				cmdExec.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				cmdExec.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
				' An empty Double? is stored as NULL, the same as in Insert.
				If Not dblComputedQuantity.HasValue Then
					cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
				End If
				' An empty Date? is stored as NULL, the same as in Insert.
				If Not dtTransactionTime.HasValue Then
					cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				End If
				cmdExec.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				cmdExec.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

				' The row count is discarded here too.
				cmdExec.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The message prefix is the same for every Update overload, so the inner exception and
			' the call stack tell them apart.
			Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Partial update on the caller's open connection without a transaction. It builds the
	''' statement the same way as the self-connecting partial overload, with the same rules on
	''' parameter names and reuse.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim lstFields As New List(Of String)

		Try
			' Each parameter name must start with '@'; the rejection is wrapped by the Catch
			' below.
			For Each spField As SqlParameter In aspParams
				If Not spField.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spField.ParameterName)
				' The bracketed column name is the parameter name with its leading '@' removed,
				' e.g. "@Comment" becomes "[Comment] = @Comment".
				lstFields.Add("[" & spField.ParameterName.TrimStart("@"c) & "] = " & spField.ParameterName)
			Next
			' An empty parameter list leaves nothing after SET, which fails on the server.
			Dim strSQL As String = _
				"UPDATE [TransactionEntry] SET " & _
				String.Join(", ", lstFields.ToArray()) & _
				" WHERE [ID] = @ID"

			' No transaction is passed, so this overload cannot be used while the connection has a
			' pending local transaction.
			Using cmdExec As New SqlCommand(strSQL, scConnection)
				cmdExec.CommandTimeout = 15
				cmdExec.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The parameter objects join this command's collection; reusing them in another
				' call raises an error from SqlClient.
				cmdExec.Parameters.AddRange(aspParams)

				cmdExec.ExecuteNonQuery()

			End Using


		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Both the name check and SQL failures end up wrapped here.
			Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Full-row update enlisted in the caller's transaction. It takes effect only if the caller
	''' commits, and is undone if the caller rolls back, which lets it be combined with Insert in
	''' one unit of work.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Double?, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

		Try
			' Same SET list and key as the other full-row updates.
			Dim strSQL As String = _
				"UPDATE [TransactionEntry] SET " & _
				"[Commission] = @Commission, [Cost] = @Cost, [FullPrice] = @FullPrice, [StoreID] = @StoreID, [TransactionNumber] = @TransactionNumber, [ItemID] = @ItemID, [Price] = @Price, [PriceSource] = @PriceSource, [Quantity] = @Quantity, [SalesRepID] = @SalesRepID, [Taxable] = @Taxable, [DetailID] = @DetailID, [Comment] = @Comment, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [SalesTax] = @SalesTax, [QuantityDiscountID] = @QuantityDiscountID, [ItemType] = @ItemType, [ComputedQuantity] = @ComputedQuantity, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID " & _
				"WHERE [ID] = @ID"

			' Binding stTransaction is required when the connection has a pending local
			' transaction; it must be the transaction belonging to scConnection.
			Using cmdExec As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdExec.CommandTimeout = 15
				' Binding is by name, so the order of the Add calls is free.
				cmdExec.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdExec.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				cmdExec.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdExec.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				cmdExec.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdExec.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cmdExec.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdExec.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				cmdExec.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				cmdExec.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				cmdExec.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdExec.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				cmdExec.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				cmdExec.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdExec.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				cmdExec.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				cmdExec.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				cmdExec.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				cmdExec.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				cmdExec.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
				' No value stores NULL; a value such as 3.0 stores 3.0.
				If Not dblComputedQuantity.HasValue Then
					cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmdExec.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
				End If
				' No value stores NULL in TransactionTime.
				If Not dtTransactionTime.HasValue Then
					cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdExec.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				End If
				cmdExec.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				cmdExec.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

				' Success means only that no exception occurred; the number of rows changed is not
				' checked.
				cmdExec.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The caller still owns the transaction and decides whether to roll back after this
			' exception.
			Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Partial update enlisted in the caller's transaction; it combines the name-driven SET list
	''' with the transactional behavior of the full-row overload above.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' One fragment per parameter, built before the connection is used, so a bad name fails
		' before anything is sent.
		Dim lstFields As New List(Of String)

		Try
			For Each spField As SqlParameter In aspParams
				' A missing '@' is rejected before any SQL runs, so the transaction is left
				' untouched by this call.
				If Not spField.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spField.ParameterName)
				' Example: "@VoucherID" produces "[VoucherID] = @VoucherID".
				lstFields.Add("[" & spField.ParameterName.TrimStart("@"c) & "] = " & spField.ParameterName)
			Next
			' With two parameters the statement has two comma-separated assignments; with zero it
			' is invalid and the server rejects it.
			Dim strSQL As String = _
				"UPDATE [TransactionEntry] SET " & _
				String.Join(", ", lstFields.ToArray()) & _
				" WHERE [ID] = @ID"

			' Both the connection and the transaction stay with the caller; nothing here commits,
			' rolls back or closes them.
			Using cmdExec As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdExec.CommandTimeout = 15
				' @ID is the key, so caller parameters should use other names.
				cmdExec.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdExec.Parameters.AddRange(aspParams)

				' A missing ID changes no rows and raises no error.
				cmdExec.ExecuteNonQuery()

			End Using


		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The original exception stays available as InnerException for the caller's rollback
			' handling.
			Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & ex.Message, ex)

		End Try

	End Sub


End Class
