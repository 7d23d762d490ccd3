' Writes one row to the TransactionEntry table through five Insert overloads, which differ in
' three ways: whether they open their own connection from Settings.RmsConnectionString or use one
' the caller passes in, whether the caller supplies the ID, and whether the commands join a
' caller's SqlTransaction. The three overloads without an intID argument run the INSERT and then
' SELECT @@Identity on the same connection, and return the key the database assigned. The two
' overloads that take intID write that key as given and return nothing. In every overload, a
' Nothing ComputedQuantity or TransactionTime is stored as SQL NULL. Every failure except a thread
' abort is rethrown as an ApplicationException that keeps the original exception.
Partial Friend NotInheritable Class clsDbTransactionEntry

	#Region " Insert Code "

	Friend Shared Function Insert( _
	 ByVal decCommission As Decimal, _
	 ByVal decCost As Decimal, _
	 ByVal decFullPrice As Decimal, _
	 ByVal intStoreID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intItemID As Integer, _
	 ByVal decPrice As Decimal, _
	 ByVal shtPriceSource As Short, _
	 ByVal dblQuantity As Double, _
	 ByVal intSalesRepID As Integer, _
	 ByVal blnTaxable As Boolean, _
	 ByVal intDetailID As Integer, _
	 ByVal strComment As String, _
	 ByVal intDiscountReasonCodeID As Integer, _
	 ByVal intReturnReasonCodeID As Integer, _
	 ByVal intTaxChangeReasonCodeID As Integer, _
	 ByVal decSalesTax As Decimal, _
	 ByVal intQuantityDiscountID As Integer, _
	 ByVal intItemType As Integer, _
	 ByVal dblComputedQuantity As Nullable(Of Double), _
	 ByVal dtTransactionTime As Nullable(Of DateTime), _
	 ByVal blnIsAddMoney As Boolean, _
	 ByVal intVoucherID As Integer _
	) As Integer

		Dim strSQL As String
		Dim sc As SqlClient.SqlConnection

		Try
			' The column list leaves out [ID]. SqlClient binds parameters by name, so each @name
			' here needs a matching Parameters.Add below, but the Add calls need not follow this
			' order.
			strSQL = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID)"
			' The Using block below disposes this connection, so it is closed even when the insert
			' or the identity read throws.
			sc = New SqlClient.SqlConnection(Settings.RmsConnectionString)

			Using sc

				' The connection must be open before either command runs. Both commands share it,
				' which is what lets the later @@Identity read see this insert's key.
				sc.Open()


				Using scCommand As New SqlClient.SqlCommand(strSQL, sc)

					' Each command gets a 15-second timeout. The identity read below sets its own
					' timeout of the same length.
					scCommand.CommandTimeout = 15
					' The Money type keeps four decimal places, so Decimal values with finer
					' precision are rounded by the server.
					scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
					scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
					scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
					scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
					scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
					scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
					scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					' The comment is passed through unchanged and no length is set, so SqlClient
					' sizes the NVarChar from the value. Only ComputedQuantity and TransactionTime
					' are mapped to NULL.
					scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
					scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
					scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
					scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
					scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
					scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType

					' Is Nothing on a Nullable tests HasValue. For example, Nothing stores SQL
					' NULL, while 2.5 is unwrapped by CType and stored as 2.5.
					If dblComputedQuantity Is Nothing Then
						scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = CType(dblComputedQuantity, Double)
					End If


					' A missing time is written as NULL rather than a default DateTime. The
					' default's year 1 would fall outside the SQL DateTime range, which starts in
					' 1753.
					If dtTransactionTime Is Nothing Then
						scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = CType(dtTransactionTime, DateTime)
					End If

					scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
					scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

					' The affected-row count is ignored. A rejected insert surfaces as a
					' SqlException, which the Catch below wraps.
					scCommand.ExecuteNonQuery()

				End Using

				' @@Identity returns the last identity value produced in this session in any
				' scope. It must therefore run on the same connection, after the insert and before
				' the connection closes.
				Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", sc)

					scCommand.CommandTimeout = 15
					' Assigning to the function name stores the result while both Using blocks
					' still close their objects. If the session produced no identity,
					' ExecuteScalar returns DBNull and the conversion throws, which ends up
					' wrapped below.
					Insert = CType(scCommand.ExecuteScalar(), Integer)

				End Using

				sc.Close()

			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown untouched, so it is never turned into the
			' ApplicationException below.
			Throw
		Catch ex As Exception
			' Every other failure, from opening the connection through reading the identity, is
			' rethrown with the method and table name, and the original is kept as InnerException.
			Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Self-connecting variant in which the caller chooses the key through intID. Because the key
	''' is already known, no identity read follows and nothing is returned.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal decCommission As Decimal, _
	 ByVal decCost As Decimal, _
	 ByVal decFullPrice As Decimal, _
	 ByVal intStoreID As Integer, _
	 ByVal intID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intItemID As Integer, _
	 ByVal decPrice As Decimal, _
	 ByVal shtPriceSource As Short, _
	 ByVal dblQuantity As Double, _
	 ByVal intSalesRepID As Integer, _
	 ByVal blnTaxable As Boolean, _
	 ByVal intDetailID As Integer, _
	 ByVal strComment As String, _
	 ByVal intDiscountReasonCodeID As Integer, _
	 ByVal intReturnReasonCodeID As Integer, _
	 ByVal intTaxChangeReasonCodeID As Integer, _
	 ByVal decSalesTax As Decimal, _
	 ByVal intQuantityDiscountID As Integer, _
	 ByVal intItemType As Integer, _
	 ByVal dblComputedQuantity As Nullable(Of Double), _
	 ByVal dtTransactionTime As Nullable(Of DateTime), _
	 ByVal blnIsAddMoney As Boolean, _
	 ByVal intVoucherID As Integer _
	)

		Dim strSQL As String
		Dim sc As SqlClient.SqlConnection

		Try
			' Unlike the first overload, this column list includes [ID], which is bound to @ID
			' below.
			strSQL = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @ID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID)"
			' This connection belongs to the method and is disposed by the Using block on both the
			' success and error paths.
			sc = New SqlClient.SqlConnection(Settings.RmsConnectionString)

			Using sc

				sc.Open()


				Using scCommand As New SqlClient.SqlCommand(strSQL, sc)

					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
					scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
					scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					' The caller's key is written exactly as given. If the database rejects it,
					' the SqlException is wrapped by the Catch below.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
					scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
					scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
					scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
					scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
					scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
					scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
					scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
					scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
					scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType

					' This uses the same Nothing-to-NULL mapping as the first overload.
					If dblComputedQuantity Is Nothing Then
						scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = CType(dblComputedQuantity, Double)
					End If


					' A missing time becomes NULL here too, so no year-1 DateTime reaches the
					' server.
					If dtTransactionTime Is Nothing Then
						scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = CType(dtTransactionTime, DateTime)
					End If

					scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
					scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

					' This is the only statement sent. Once it completes, the connection is closed
					' and disposed.
					scCommand.ExecuteNonQuery()

				End Using

				sc.Close()

			End Using
		Catch ex As Threading.ThreadAbortException
			' Thread aborts pass through without wrapping.
			Throw
		Catch ex As Exception
			' Other failures are wrapped with the same message text as the other overloads, so the
			' message alone does not tell which overload failed. The inner exception keeps the
			' detail.
			Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Sub


	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal decCommission As Decimal, _
	 ByVal decCost As Decimal, _
	 ByVal decFullPrice As Decimal, _
	 ByVal intStoreID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intItemID As Integer, _
	 ByVal decPrice As Decimal, _
	 ByVal shtPriceSource As Short, _
	 ByVal dblQuantity As Double, _
	 ByVal intSalesRepID As Integer, _
	 ByVal blnTaxable As Boolean, _
	 ByVal intDetailID As Integer, _
	 ByVal strComment As String, _
	 ByVal intDiscountReasonCodeID As Integer, _
	 ByVal intReturnReasonCodeID As Integer, _
	 ByVal intTaxChangeReasonCodeID As Integer, _
	 ByVal decSalesTax As Decimal, _
	 ByVal intQuantityDiscountID As Integer, _
	 ByVal intItemType As Integer, _
	 ByVal dblComputedQuantity As Nullable(Of Double), _
	 ByVal dtTransactionTime As Nullable(Of DateTime), _
	 ByVal blnIsAddMoney As Boolean, _
	 ByVal intVoucherID As Integer _
	) As Integer

		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID)"


			' No transaction is attached to this command. SqlClient refuses to run a command on a
			' connection with a pending local transaction unless the command's Transaction is set,
			' so callers inside a transaction need the overload that takes stTransaction.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType

				' Nothing is stored as NULL. Otherwise CType unwraps the Double.
				If dblComputedQuantity Is Nothing Then
					scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = CType(dblComputedQuantity, Double)
				End If


				' A missing time is stored as NULL instead of a default DateTime.
				If dtTransactionTime Is Nothing Then
					scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = CType(dtTransactionTime, DateTime)
				End If

				scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

				' A failure here leaves the caller's connection open, because this method does not
				' own it.
				scCommand.ExecuteNonQuery()

			End Using


			' This read must use scConnection, the session that ran the insert, for @@Identity to
			' report the new row's key.
			Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)

				scCommand.CommandTimeout = 15
				' Return leaves through the Using block, which disposes only the command. The
				' connection stays open for the caller.
				Return CType(scCommand.ExecuteScalar(), Integer)

			End Using


		Catch ex As Threading.ThreadAbortException
			' Thread aborts are not wrapped.
			Throw
		Catch ex As Exception
			' Wrapping does not touch the connection, so its state and cleanup remain the caller's
			' job.
			Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Uses the caller's open connection and the caller's key. No identity read is made, and the
	''' connection is left open when the method ends.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal decCommission As Decimal, _
	 ByVal decCost As Decimal, _
	 ByVal decFullPrice As Decimal, _
	 ByVal intStoreID As Integer, _
	 ByVal intID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intItemID As Integer, _
	 ByVal decPrice As Decimal, _
	 ByVal shtPriceSource As Short, _
	 ByVal dblQuantity As Double, _
	 ByVal intSalesRepID As Integer, _
	 ByVal blnTaxable As Boolean, _
	 ByVal intDetailID As Integer, _
	 ByVal strComment As String, _
	 ByVal intDiscountReasonCodeID As Integer, _
	 ByVal intReturnReasonCodeID As Integer, _
	 ByVal intTaxChangeReasonCodeID As Integer, _
	 ByVal decSalesTax As Decimal, _
	 ByVal intQuantityDiscountID As Integer, _
	 ByVal intItemType As Integer, _
	 ByVal dblComputedQuantity As Nullable(Of Double), _
	 ByVal dtTransactionTime As Nullable(Of DateTime), _
	 ByVal blnIsAddMoney As Boolean, _
	 ByVal intVoucherID As Integer _
	)

		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @ID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID)"


			' Like the other connection-taking overload, this command has no transaction attached.
			' It can only run while no local transaction is pending on scConnection.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				' The explicit key is bound here. This and the [ID] column are the only
				' differences from the overload at the top of this section.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType

				' Nothing is stored as NULL. Otherwise CType unwraps the value.
				If dblComputedQuantity Is Nothing Then
					scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = CType(dblComputedQuantity, Double)
				End If


				' A missing time is stored as NULL.
				If dtTransactionTime Is Nothing Then
					scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = CType(dtTransactionTime, DateTime)
				End If

				scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

				' This is the only statement issued. Afterwards the connection is in the same open
				' state the caller passed in.
				scCommand.ExecuteNonQuery()

			End Using

		Catch ex As Threading.ThreadAbortException
			' Thread aborts pass through unchanged.
			Throw
		Catch ex As Exception
			' The caller's connection is left open and untouched when the error is wrapped.
			Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Sub


	''' <summary>
	''' Transactional variant: both the insert and the identity read are enlisted in stTransaction
	''' on scConnection, so the row and its key belong to the caller's unit of work. The caller owns
	''' both objects and decides whether to commit or roll back.
	''' </summary>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal decCommission As Decimal, _
	 ByVal decCost As Decimal, _
	 ByVal decFullPrice As Decimal, _
	 ByVal intStoreID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intItemID As Integer, _
	 ByVal decPrice As Decimal, _
	 ByVal shtPriceSource As Short, _
	 ByVal dblQuantity As Double, _
	 ByVal intSalesRepID As Integer, _
	 ByVal blnTaxable As Boolean, _
	 ByVal intDetailID As Integer, _
	 ByVal strComment As String, _
	 ByVal intDiscountReasonCodeID As Integer, _
	 ByVal intReturnReasonCodeID As Integer, _
	 ByVal intTaxChangeReasonCodeID As Integer, _
	 ByVal decSalesTax As Decimal, _
	 ByVal intQuantityDiscountID As Integer, _
	 ByVal intItemType As Integer, _
	 ByVal dblComputedQuantity As Nullable(Of Double), _
	 ByVal dtTransactionTime As Nullable(Of DateTime), _
	 ByVal blnIsAddMoney As Boolean, _
	 ByVal intVoucherID As Integer _
	) As Integer

		Dim strSQL As String

		Try
			' This is the same column list as the other key-assigning overloads, so the database
			' chooses the ID here as well.
			strSQL = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID)"


			' Passing stTransaction lets this command run on a connection that has a pending
			' transaction. The transaction must belong to scConnection, or SqlClient throws.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType

				' Nothing is stored as NULL. Otherwise CType unwraps the Double.
				If dblComputedQuantity Is Nothing Then
					scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = CType(dblComputedQuantity, Double)
				End If


				' A missing time is stored as NULL.
				If dtTransactionTime Is Nothing Then
					scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = CType(dtTransactionTime, DateTime)
				End If

				scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID


				' The inserted row stays uncommitted until the caller commits stTransaction.
				scCommand.ExecuteNonQuery()

			End Using


			' This read joins the same transaction, which SqlClient requires while it is pending.
			' If the caller later rolls back, the returned key names a row that was never
			' committed.
			Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)

				scCommand.CommandTimeout = 15
				' Only the command is disposed on return. The connection and the transaction stay
				' open for the caller.
				Return CType(scCommand.ExecuteScalar(), Integer)

			End Using


		Catch ex As Threading.ThreadAbortException
			' Thread aborts are rethrown as they are.
			Throw
		Catch ex As Exception
			' No rollback happens here. After this ApplicationException, the caller decides
			' whether to roll back stTransaction.
			Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function


	#End Region


End Class
