Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

#Region " CREATE Methods "

	''' <summary>
	''' Insert a record into the PurchaseOrderEntry table with value(s) specified
	''' </summary>
	''' <param name="strItemDescription">[Required]</param>
	''' <param name="dtLastUpdated">[Required]</param>
	''' <param name="dblQuantityReceivedToDate">[Required]</param>
	''' <param name="intStoreID">[Required]</param>
	''' <param name="intPurchaseOrderID">[Required]</param>
	''' <param name="dblQuantityOrdered">[Required]</param>
	''' <param name="dblQuantityReceived">[Required]</param>
	''' <param name="intItemID">[Required]</param>
	''' <param name="strOrderNumber">[Optional]</param>
	''' <param name="decPrice">[Required]</param>
	''' <param name="dblTaxRate">[Required]</param>
	''' <param name="intInventoryOfflineID">[Required]</param>
	''' <param name="decShippingPerItem">[Required]</param>
	''' <param name="decOtherFeesPerItem">[Required]</param>
	''' <param name="dblLastQuantityReceived">[Required]</param>
	''' <param name="dtLastReceivedDate">[Required]</param>
	''' <param name="dblValnevikQuantityReceived">[Required]</param>
	''' <remarks>Return ID</remarks>
	Friend Shared Function Insert(ByVal strItemDescription As String, ByVal dtLastUpdated As DateTime, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of DateTime), ByVal dblValnevikQuantityReceived As Double) As Integer

		' The ID comes back from @@Identity as a Decimal and CInt converts it, so a value
		' above Int32.MaxValue (e.g. 2147483648) raises OverflowException, which is wrapped
		' below like any other failure. The result is assigned to the function name, so it is
		' still returned after the Using blocks close the connection.
		Try
			' ID is left out of the column list so the database assigns it. The new value is
			' then read with SELECT @@Identity on this same open connection, which must run
			' after ExecuteNonQuery and before the connection closes, because @@Identity only
			' reports identities generated in the current session. A new connection would
			' return NULL, and CInt of DBNull throws.
			Const sSql As String = "INSERT INTO [PurchaseOrderEntry] ([ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived]) VALUES (@ItemDescription, @LastUpdated, @QuantityReceivedToDate, @StoreID, @PurchaseOrderID, @QuantityOrdered, @QuantityReceived, @ItemID, @OrderNumber, @Price, @TaxRate, @InventoryOfflineID, @ShippingPerItem, @OtherFeesPerItem, @LastQuantityReceived, @LastReceivedDate, @ValnevikQuantityReceived)"

			'Establish a connection
			Using connection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				'Open the connection (explicit)
				connection.Open()

				'Instantiate a new instance of the command
				Using command As New SqlClient.SqlCommand(sSql, connection)

					'Set the command's timeout for when executing, if executing doesn't
					' complete within XX seconds, we will raise a timeout error.
					command.CommandTimeout = 15

					'Add the parameters to the command
					command.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
					' SqlDbType.DateTime only accepts dates from 1753-01-01 to 9999-12-31. An
					' unset DateTime (DateTime.MinValue, year 1) fails here rather than being
					' stored.
					command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					' Double maps to SQL float, so the quantities and the tax rate are stored
					' at full double precision.
					command.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = dblQuantityReceivedToDate
					command.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					command.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
					command.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
					command.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
					command.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					' An Optional string is sent as DBNull when it is Nothing, so the column
					' stores NULL. An empty string is not Nothing and is stored as an empty
					' string. A parameter whose Value is Nothing is treated as not supplied
					' and the command fails. strItemDescription gets no such check, so it must
					' not be Nothing.
					If strOrderNumber Is Nothing Then
						command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = System.DBNull.Value
					Else
						command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
					End If
					' Money keeps four decimal places, so finer fractions of a Decimal are not
					' kept. For example, 1.23456 is not stored as given.
					command.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
					command.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
					command.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
					command.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = decShippingPerItem
					command.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = decOtherFeesPerItem
					command.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = dblLastQuantityReceived
					' A Nullable date with no value is sent as DBNull, giving a NULL
					' LastReceivedDate. This is the only nullable value type among the
					' parameters.
					If Not dtLastReceivedDate.HasValue Then
						command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						' Boxing a Nullable that has a value yields the plain DateTime, so the
						' parameter receives a DateTime and not a Nullable wrapper.
						command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = dtLastReceivedDate
					End If
					command.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = dblValnevikQuantityReceived

					'Execute the command
					command.ExecuteNonQuery()
				End Using

				'Instantiate a new instance of the command
				Using command As New SqlClient.SqlCommand("SELECT @@Identity", connection)

					'Set the command's timeout for when executing, if executing doesn't
					' complete within XX seconds, we will raise a timeout error.
					command.CommandTimeout = 15

					'Execute the command
					Insert = CInt(command.ExecuteScalar())
				End Using

				'Close the connection (explicit)
				connection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' ThreadAbortException is rethrown as is so that the general handler below does
			' not wrap it in an ApplicationException.
			Throw
		Catch ex As Exception
			' Every other failure is wrapped with the method and table name, keeping the
			' original as InnerException. This includes opening the connection, a timeout
			' after 15 seconds, a rejected value and the identity cast. Callers therefore see
			' ApplicationException and not SqlException.
			Throw (New ApplicationException("clsDbPurchaseOrderEntry.Insert: Error inserting record to table ""PurchaseOrderEntry"": " & ex.Message, ex))
		End Try
	End Function

	''' <summary>
	''' Insert a record into the PurchaseOrderEntry table with value(s) specified
	''' </summary>
	''' <param name="strItemDescription">[Required]</param>
	''' <param name="dtLastUpdated">[Required]</param>
	''' <param name="dblQuantityReceivedToDate">[Required]</param>
	''' <param name="intStoreID">[Required]</param>
	''' <param name="intID">[Required]</param>
	''' <param name="intPurchaseOrderID">[Required]</param>
	''' <param name="dblQuantityOrdered">[Required]</param>
	''' <param name="dblQuantityReceived">[Required]</param>
	''' <param name="intItemID">[Required]</param>
	''' <param name="strOrderNumber">[Optional]</param>
	''' <param name="decPrice">[Required]</param>
	''' <param name="dblTaxRate">[Required]</param>
	''' <param name="intInventoryOfflineID">[Required]</param>
	''' <param name="decShippingPerItem">[Required]</param>
	''' <param name="decOtherFeesPerItem">[Required]</param>
	''' <param name="dblLastQuantityReceived">[Required]</param>
	''' <param name="dtLastReceivedDate">[Required]</param>
	''' <param name="dblValnevikQuantityReceived">[Required]</param>
	''' <remarks></remarks>
	Friend Shared Sub Insert(ByVal strItemDescription As String, ByVal dtLastUpdated As DateTime, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of DateTime), ByVal dblValnevikQuantityReceived As Double)
		' This overload writes the caller's ID and returns nothing, since the caller already
		' holds the key. It opens and closes its own connection, so it cannot join a caller's
		' transaction.
		Try
			' ID is listed explicitly here, unlike the overload that returns the new ID. The
			' row gets exactly intID, and nothing is read back afterwards.
			Const sSql As String = "INSERT INTO [PurchaseOrderEntry] ([ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived]) VALUES (@ItemDescription, @LastUpdated, @QuantityReceivedToDate, @StoreID, @ID, @PurchaseOrderID, @QuantityOrdered, @QuantityReceived, @ItemID, @OrderNumber, @Price, @TaxRate, @InventoryOfflineID, @ShippingPerItem, @OtherFeesPerItem, @LastQuantityReceived, @LastReceivedDate, @ValnevikQuantityReceived)"

			'Establish a connection
			Using connection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				'Open the connection (explicit)
				connection.Open()

				'Instantiate a new instance of the command
				Using command As New SqlClient.SqlCommand(sSql, connection)

					'Set the command's timeout for when executing, if executing doesn't
					' complete within XX seconds, we will raise a timeout error.
					command.CommandTimeout = 15

					'Add the parameters to the command
					command.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
					command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					command.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = dblQuantityReceivedToDate
					command.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					' The caller's ID is sent as given. No check is made here for an ID that
					' is already in use; any rejection comes from the database and is wrapped
					' below.
					command.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					command.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
					command.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
					command.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
					command.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					' Same NULL rule as the other overloads: Nothing becomes DBNull, and an
					' empty string stays an empty string.
					If strOrderNumber Is Nothing Then
						command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = System.DBNull.Value
					Else
						command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
					End If
					command.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
					command.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
					command.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
					command.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = decShippingPerItem
					command.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = decOtherFeesPerItem
					command.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = dblLastQuantityReceived
					' No value gives a NULL LastReceivedDate; a value is sent as a DateTime.
					If Not dtLastReceivedDate.HasValue Then
						command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = System.DBNull.Value
					Else
						command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = dtLastReceivedDate
					End If
					command.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = dblValnevikQuantityReceived

					'Execute the command
					command.ExecuteNonQuery()
				End Using

				'Close the connection (explicit)
				connection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unwrapped for the same reason as in the other overloads.
			Throw
		Catch ex As Exception
			Throw (New ApplicationException("clsDbPurchaseOrderEntry.Insert: Error inserting record to table ""PurchaseOrderEntry"": " & ex.Message, ex))
		End Try
	End Sub

	''' <summary>
	''' Insert a record into the PurchaseOrderEntry table with value(s) specified
	''' </summary>
	''' <param name="scConnection">The connection to the SQL Server</param>
	''' <param name="strItemDescription">[Required]</param>
	''' <param name="dtLastUpdated">[Required]</param>
	''' <param name="dblQuantityReceivedToDate">[Required]</param>
	''' <param name="intStoreID">[Required]</param>
	''' <param name="intPurchaseOrderID">[Required]</param>
	''' <param name="dblQuantityOrdered">[Required]</param>
	''' <param name="dblQuantityReceived">[Required]</param>
	''' <param name="intItemID">[Required]</param>
	''' <param name="strOrderNumber">[Optional]</param>
	''' <param name="decPrice">[Required]</param>
	''' <param name="dblTaxRate">[Required]</param>
	''' <param name="intInventoryOfflineID">[Required]</param>
	''' <param name="decShippingPerItem">[Required]</param>
	''' <param name="decOtherFeesPerItem">[Required]</param>
	''' <param name="dblLastQuantityReceived">[Required]</param>
	''' <param name="dtLastReceivedDate">[Required]</param>
	''' <param name="dblValnevikQuantityReceived">[Required]</param>
	''' <remarks></remarks>
	Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal strItemDescription As String, ByVal dtLastUpdated As DateTime, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of DateTime), ByVal dblValnevikQuantityReceived As Double) As Integer

		' The caller owns scConnection. It must already be open, and it is neither opened,
		' closed nor disposed here, so it stays usable afterwards. A closed connection makes
		' ExecuteNonQuery throw, and that error is wrapped below.
		Try
			' Same statement as the self-connecting overload. The insert and the SELECT
			' @@Identity both use scConnection, so the ID read back belongs to this session.
			' Another command run on scConnection between the two would change what @@Identity
			' reports.
			Const sSql As String = "INSERT INTO [PurchaseOrderEntry] ([ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived]) VALUES (@ItemDescription, @LastUpdated, @QuantityReceivedToDate, @StoreID, @PurchaseOrderID, @QuantityOrdered, @QuantityReceived, @ItemID, @OrderNumber, @Price, @TaxRate, @InventoryOfflineID, @ShippingPerItem, @OtherFeesPerItem, @LastQuantityReceived, @LastReceivedDate, @ValnevikQuantityReceived)"

			'Instantiate a new instance of the command
			Using command As New SqlClient.SqlCommand(sSql, scConnection)
				'Set the command's timeout for when executing, if executing doesn't
				' complete within XX seconds, we will raise a timeout error.
				command.CommandTimeout = 15

				'Add the parameters to the command
				command.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
				command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				command.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = dblQuantityReceivedToDate
				command.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				command.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
				command.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
				command.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
				command.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				' Nothing becomes DBNull so the parameter is still sent. An empty string is
				' stored as an empty string.
				If strOrderNumber Is Nothing Then
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
				End If
				command.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				command.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
				command.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
				command.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = decShippingPerItem
				command.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = decOtherFeesPerItem
				command.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = dblLastQuantityReceived
				' An empty Nullable gives a NULL LastReceivedDate.
				If Not dtLastReceivedDate.HasValue Then
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = dtLastReceivedDate
				End If
				command.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = dblValnevikQuantityReceived

				'Execute the command
				command.ExecuteNonQuery()
			End Using

			'Instantiate a new instance of the command
			Using command As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				'Set the command's timeout for when executing, if executing doesn't
				' complete within XX seconds, we will raise a timeout error.
				command.CommandTimeout = 15

				'Execute the command
				Return CInt(command.ExecuteScalar())
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unwrapped; all other errors become ApplicationException.
			Throw
		Catch ex As Exception
			Throw (New ApplicationException("clsDbPurchaseOrderEntry.Insert: Error inserting record to table ""PurchaseOrderEntry"": " & ex.Message, ex))
		End Try
	End Function

	''' <summary>
	''' Insert a record into the PurchaseOrderEntry table with value(s) specified
	''' </summary>
	''' <param name="scConnection">The connection to the SQL Server</param>
	''' <param name="strItemDescription">[Required]</param>
	''' <param name="dtLastUpdated">[Required]</param>
	''' <param name="dblQuantityReceivedToDate">[Required]</param>
	''' <param name="intStoreID">[Required]</param>
	''' <param name="intID">[Required]</param>
	''' <param name="intPurchaseOrderID">[Required]</param>
	''' <param name="dblQuantityOrdered">[Required]</param>
	''' <param name="dblQuantityReceived">[Required]</param>
	''' <param name="intItemID">[Required]</param>
	''' <param name="strOrderNumber">[Optional]</param>
	''' <param name="decPrice">[Required]</param>
	''' <param name="dblTaxRate">[Required]</param>
	''' <param name="intInventoryOfflineID">[Required]</param>
	''' <param name="decShippingPerItem">[Required]</param>
	''' <param name="decOtherFeesPerItem">[Required]</param>
	''' <param name="dblLastQuantityReceived">[Required]</param>
	''' <param name="dtLastReceivedDate">[Required]</param>
	''' <param name="dblValnevikQuantityReceived">[Required]</param>
	''' <remarks></remarks>
	Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal strItemDescription As String, ByVal dtLastUpdated As DateTime, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of DateTime), ByVal dblValnevikQuantityReceived As Double)
		' This overload uses the caller's open connection and the caller's ID, and returns
		' nothing. The connection is left open for the caller.
		Try
			' ID is written explicitly, so the row takes intID and nothing is read back.
			Const sSql As String = "INSERT INTO [PurchaseOrderEntry] ([ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived]) VALUES (@ItemDescription, @LastUpdated, @QuantityReceivedToDate, @StoreID, @ID, @PurchaseOrderID, @QuantityOrdered, @QuantityReceived, @ItemID, @OrderNumber, @Price, @TaxRate, @InventoryOfflineID, @ShippingPerItem, @OtherFeesPerItem, @LastQuantityReceived, @LastReceivedDate, @ValnevikQuantityReceived)"

			'Instantiate a new instance of the command
			Using command As New SqlClient.SqlCommand(sSql, scConnection)
				'Set the command's timeout for when executing, if executing doesn't
				' complete within XX seconds, we will raise a timeout error.
				command.CommandTimeout = 15

				'Add the parameters to the command
				command.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
				command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				command.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = dblQuantityReceivedToDate
				command.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				' The caller's ID is sent unchanged. Any rejection comes from the database and
				' is wrapped below.
				command.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				command.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
				command.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
				command.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
				command.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				' Nothing becomes DBNull; an empty string is kept as an empty string.
				If strOrderNumber Is Nothing Then
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
				End If
				command.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				command.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
				command.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
				command.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = decShippingPerItem
				command.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = decOtherFeesPerItem
				command.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = dblLastQuantityReceived
				If Not dtLastReceivedDate.HasValue Then
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = dtLastReceivedDate
				End If
				command.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = dblValnevikQuantityReceived

				'Execute the command
				command.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unwrapped so the handler below does not turn it into
			' ApplicationException.
			Throw
		Catch ex As Exception
			Throw (New ApplicationException("clsDbPurchaseOrderEntry.Insert: Error inserting record to table ""PurchaseOrderEntry"": " & ex.Message, ex))
		End Try
	End Sub

	''' <summary>
	''' Insert a record into the PurchaseOrderEntry table with value(s) specified
	''' </summary>
	''' <param name="scConnection">The connection to the SQL Server</param>
	''' <param name="stTransaction">The transaction for the copy table</param>
	''' <param name="strItemDescription">[Required]</param>
	''' <param name="dtLastUpdated">[Required]</param>
	''' <param name="dblQuantityReceivedToDate">[Required]</param>
	''' <param name="intStoreID">[Required]</param>
	''' <param name="intPurchaseOrderID">[Required]</param>
	''' <param name="dblQuantityOrdered">[Required]</param>
	''' <param name="dblQuantityReceived">[Required]</param>
	''' <param name="intItemID">[Required]</param>
	''' <param name="strOrderNumber">[Optional]</param>
	''' <param name="decPrice">[Required]</param>
	''' <param name="dblTaxRate">[Required]</param>
	''' <param name="intInventoryOfflineID">[Required]</param>
	''' <param name="decShippingPerItem">[Required]</param>
	''' <param name="decOtherFeesPerItem">[Required]</param>
	''' <param name="dblLastQuantityReceived">[Required]</param>
	''' <param name="dtLastReceivedDate">[Required]</param>
	''' <param name="dblValnevikQuantityReceived">[Required]</param>
	''' <remarks></remarks>
	Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strItemDescription As String, ByVal dtLastUpdated As DateTime, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of DateTime), ByVal dblValnevikQuantityReceived As Double) As Integer

		' Both the insert and the SELECT @@Identity carry stTransaction. When the connection
		' has a pending local transaction, SqlClient refuses any command on it whose
		' Transaction is not set. The transaction is neither committed nor rolled back here,
		' so the caller decides, and a rollback leaves the returned ID pointing at no row.
		Try
			' The column list has no ID so the database assigns it. The value is read back in
			' the same session and transaction, directly after the insert.
			Const sSql As String = "INSERT INTO [PurchaseOrderEntry] ([ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived]) VALUES (@ItemDescription, @LastUpdated, @QuantityReceivedToDate, @StoreID, @PurchaseOrderID, @QuantityOrdered, @QuantityReceived, @ItemID, @OrderNumber, @Price, @TaxRate, @InventoryOfflineID, @ShippingPerItem, @OtherFeesPerItem, @LastQuantityReceived, @LastReceivedDate, @ValnevikQuantityReceived)"

			'Instantiate a new instance of the command
			Using command As New SqlClient.SqlCommand(sSql, scConnection, stTransaction)
				'Set the command's timeout for when executing, if executing doesn't
				' complete within XX seconds, we will raise a timeout error.
				command.CommandTimeout = 15

				'Add the parameters to the command
				command.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
				command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				command.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = dblQuantityReceivedToDate
				command.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				command.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
				command.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
				command.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
				command.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				' Nothing becomes DBNull; an empty string is stored as an empty string.
				If strOrderNumber Is Nothing Then
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
				End If
				command.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				command.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
				command.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
				command.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = decShippingPerItem
				command.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = decOtherFeesPerItem
				command.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = dblLastQuantityReceived
				' An empty Nullable gives a NULL LastReceivedDate.
				If Not dtLastReceivedDate.HasValue Then
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = dtLastReceivedDate
				End If
				command.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = dblValnevikQuantityReceived

				'Execute the command
				command.ExecuteNonQuery()
			End Using

			'Instantiate a new instance of the command
			Using command As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				'Set the command's timeout for when executing, if executing doesn't
				' complete within XX seconds, we will raise a timeout error.
				command.CommandTimeout = 15

				'Execute the command
				Return CInt(command.ExecuteScalar())
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unwrapped. On any other error the transaction is left for the caller to
			' roll back.
			Throw
		Catch ex As Exception
			' The wrapped error leaves stTransaction open. This method never commits or rolls
			' it back.
			Throw (New ApplicationException("clsDbPurchaseOrderEntry.Insert: Error inserting record to table ""PurchaseOrderEntry"": " & ex.Message, ex))
		End Try
	End Function

	''' <summary>
	''' Insert a record into the PurchaseOrderEntry table with value(s) specified
	''' </summary>
	''' <param name="scConnection">The connection to the SQL Server</param>
	''' <param name="stTransaction">The transaction for the copy table</param>
	''' <param name="strItemDescription">[Required]</param>
	''' <param name="dtLastUpdated">[Required]</param>
	''' <param name="dblQuantityReceivedToDate">[Required]</param>
	''' <param name="intStoreID">[Required]</param>
	''' <param name="intID">[Required]</param>
	''' <param name="intPurchaseOrderID">[Required]</param>
	''' <param name="dblQuantityOrdered">[Required]</param>
	''' <param name="dblQuantityReceived">[Required]</param>
	''' <param name="intItemID">[Required]</param>
	''' <param name="strOrderNumber">[Optional]</param>
	''' <param name="decPrice">[Required]</param>
	''' <param name="dblTaxRate">[Required]</param>
	''' <param name="intInventoryOfflineID">[Required]</param>
	''' <param name="decShippingPerItem">[Required]</param>
	''' <param name="decOtherFeesPerItem">[Required]</param>
	''' <param name="dblLastQuantityReceived">[Required]</param>
	''' <param name="dtLastReceivedDate">[Required]</param>
	''' <param name="dblValnevikQuantityReceived">[Required]</param>
	''' <remarks></remarks>
	Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strItemDescription As String, ByVal dtLastUpdated As DateTime, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of DateTime), ByVal dblValnevikQuantityReceived As Double)
		' This overload writes the caller's ID inside the caller's transaction and returns
		' nothing. Commit, rollback and closing the connection stay with the caller.
		Try
			' ID is written explicitly, so nothing needs to be read back.
			Const sSql As String = "INSERT INTO [PurchaseOrderEntry] ([ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived]) VALUES (@ItemDescription, @LastUpdated, @QuantityReceivedToDate, @StoreID, @ID, @PurchaseOrderID, @QuantityOrdered, @QuantityReceived, @ItemID, @OrderNumber, @Price, @TaxRate, @InventoryOfflineID, @ShippingPerItem, @OtherFeesPerItem, @LastQuantityReceived, @LastReceivedDate, @ValnevikQuantityReceived)"

			'Instantiate a new instance of the command
			Using command As New SqlClient.SqlCommand(sSql, scConnection, stTransaction)
				'Set the command's timeout for when executing, if executing doesn't
				' complete within XX seconds, we will raise a timeout error.
				command.CommandTimeout = 15

				'Add the parameters to the command
				command.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = strItemDescription
				command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				command.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = dblQuantityReceivedToDate
				command.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				' The caller's ID is sent unchanged. Any rejection comes from the database and
				' is wrapped below.
				command.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				command.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
				command.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = dblQuantityOrdered
				command.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
				command.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				' Nothing becomes DBNull; an empty string is kept as an empty string.
				If strOrderNumber Is Nothing Then
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
				End If
				command.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				command.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
				command.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
				command.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = decShippingPerItem
				command.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = decOtherFeesPerItem
				command.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = dblLastQuantityReceived
				' An empty Nullable gives a NULL LastReceivedDate.
				If Not dtLastReceivedDate.HasValue Then
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = System.DBNull.Value
				Else
					command.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = dtLastReceivedDate
				End If
				command.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = dblValnevikQuantityReceived

				'Execute the command
				command.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unwrapped; the transaction is left open for the caller.
			Throw
		Catch ex As Exception
			Throw (New ApplicationException("clsDbPurchaseOrderEntry.Insert: Error inserting record to table ""PurchaseOrderEntry"": " & ex.Message, ex))
		End Try
	End Sub

#End Region

End Class
