' Writes changes to a single PurchaseOrder row, chosen by its ID, through five overloads of
' Update. Two overloads open their own connection from Settings.RmsConnectionString. Two others
' run on a connection the caller supplies, and one runs on a connection plus a transaction. Three
' overloads overwrite every column with the given values; the other two build a SET list only from
' the SqlParameter objects the caller passes. Every overload has the same 15-second timeout and
' the same error handling: a thread abort passes through unchanged, and any other failure becomes
' an ApplicationException that keeps the original as its InnerException.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region "Update"

	''' <summary>
	''' Overwrites every listed column of the row whose ID equals intID, on a connection this method
	''' opens and disposes itself. No column keeps its old value, so a caller doing a partial edit
	''' must first load the row and pass back the fields it is not changing. RequiredDate and
	''' DatePlaced are the only arguments turned into NULL when empty. String arguments are bound
	''' exactly as given, so Nothing is not converted to DBNull here. The row count from
	''' ExecuteNonQuery is discarded, so an intID that matches no row finishes without any error.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal dtLastUpdated As Date, _
	 ByVal strPOTitle As String, _
	 ByVal intPOType As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intWorksheetID As Integer, _
	 ByVal intID As Integer, _
	 ByVal strPONumber As String, _
	 ByVal shtStatus As Int16, _
	 ByVal dtDateCreated As Date, _
	 ByVal strTo As String, _
	 ByVal strShipTo As String, _
	 ByVal strRequisitioner As String, _
	 ByVal strShipVia As String, _
	 ByVal strFOBPoint As String, _
	 ByVal strTerms As String, _
	 ByVal sngTaxRate As Single, _
	 ByVal decShipping As Decimal, _
	 ByVal strFreight As String, _
	 ByVal dtRequiredDate As Date?, _
	 ByVal strConfirmingTo As String, _
	 ByVal strRemarks As String, _
	 ByVal intSupplierID As Integer, _
	 ByVal intOtherStoreID As Integer, _
	 ByVal intCurrencyID As Integer, _
	 ByVal dblExchangeRate As Double, _
	 ByVal intOtherPOID As Integer, _
	 ByVal intInventoryLocation As Integer, _
	 ByVal blnIsPlaced As Boolean, _
	 ByVal dtDatePlaced As Date?, _
	 ByVal intBatchNumber As Integer, _
	 ByVal decEstShipping As Decimal, _
	 ByVal decCurrentShipping As Decimal, _
	 ByVal decEstOtherFees As Decimal, _
	 ByVal decCurrentOtherFees As Decimal, _
	 ByVal decOtherFees As Decimal, _
	 ByVal intCostDistributionMethod As Integer, _
	 ByVal intParentPOId As Integer, _
	 ByVal intRootPOId As Integer, _
	 ByVal intOriginPOId As Integer, _
	 ByVal strMasterPO As String, _
	 ByVal intDiscrepancyStatus As Integer _
	)

		' ID appears only in the WHERE clause and never in SET, so this statement cannot change a
		' row's key. Each @name here must match a parameter added below by name. A column added to
		' the SET list with no matching Parameters.Add fails at the server when the statement
		' runs.
		Const strSql As String = "UPDATE [PurchaseOrder] " & _
		 "SET [LastUpdated] = @LastUpdated, " & _
		 "[POTitle] = @POTitle, " & _
		 "[POType] = @POType, " & _
		 "[StoreID] = @StoreID, " & _
		 "[WorksheetID] = @WorksheetID, " & _
		 "[PONumber] = @PONumber, " & _
		 "[Status] = @Status, " & _
		 "[DateCreated] = @DateCreated, " & _
		 "[To] = @To, " & _
		 "[ShipTo] = @ShipTo, " & _
		 "[Requisitioner] = @Requisitioner, " & _
		 "[ShipVia] = @ShipVia, " & _
		 "[FOBPoint] = @FOBPoint, " & _
		 "[Terms] = @Terms, " & _
		 "[TaxRate] = @TaxRate, " & _
		 "[Shipping] = @Shipping, " & _
		 "[Freight] = @Freight, " & _
		 "[RequiredDate] = @RequiredDate, " & _
		 "[ConfirmingTo] = @ConfirmingTo, " & _
		 "[Remarks] = @Remarks, " & _
		 "[SupplierID] = @SupplierID, " & _
		 "[OtherStoreID] = @OtherStoreID, " & _
		 "[CurrencyID] = @CurrencyID, " & _
		 "[ExchangeRate] = @ExchangeRate, " & _
		 "[OtherPOID] = @OtherPOID, " & _
		 "[InventoryLocation] = @InventoryLocation, " & _
		 "[IsPlaced] = @IsPlaced, " & _
		 "[DatePlaced] = @DatePlaced, " & _
		 "[BatchNumber] = @BatchNumber, " & _
		 "[EstShipping] = @EstShipping, " & _
		 "[CurrentShipping] = @CurrentShipping, " & _
		 "[EstOtherFees] = @EstOtherFees, " & _
		 "[CurrentOtherFees] = @CurrentOtherFees, " & _
		 "[OtherFees] = @OtherFees, " & _
		 "[CostDistributionMethod] = @CostDistributionMethod, " & _
		 "[ParentPOId] = @ParentPOId, " & _
		 "[RootPOId] = @RootPOId, " & _
		 "[OriginPOId] = @OriginPOId, " & _
		 "[MasterPO] = @MasterPO, " & _
		 "[DiscrepancyStatus] = @DiscrepancyStatus " & _
		 "WHERE [ID] = @ID"

		' Everything inside this Try, from opening the connection to executing the statement,
		' reports its failures through the two Catch blocks below.
		Try
			' The connection is scoped to this call, so the update runs in its own autocommit
			' statement and cannot join a caller's transaction. Use the overload that takes an
			' SqlTransaction when that is needed.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				' The SqlCommand is disposed when this Using block ends. The connection lives in
				' the outer Using and is released after it.
				Using scCommand As New SqlCommand(strSql, scConnection)
					' Allows 15 seconds instead of the SqlClient default of 30. A slower update
					' raises a timeout SqlException, which the Catch below wraps.
					scCommand.CommandTimeout = 15
					' @ID is added first even though it appears last in the SQL, which works
					' because SqlClient binds parameters by name, not by position.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					scCommand.Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
					scCommand.Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
					scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
					' Status is bound as SmallInt to match the Int16 argument, so no narrowing
					' conversion takes place in the client.
					scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
					scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
					scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
					scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
					scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
					scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
					scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
					scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
					' Single maps to SQL real and Double (ExchangeRate below) to float. Each pair
					' has the same precision, so neither value is rounded on the way to the
					' server.
					scCommand.Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
					' The Decimal shipping and fee amounts go in as money. That type keeps four
					' decimal places, so for example 12.34567 is stored as 12.3457.
					scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
					scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
					' An empty Date? becomes DBNull.Value so the column is set to NULL. A
					' parameter whose Value is Nothing would be treated as not supplied rather
					' than as NULL.
					If Not dtRequiredDate.HasValue Then
						scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						' Assigning the Date? to the Object-typed Value boxes the underlying Date,
						' because the branch above has already ruled out the empty case.
						scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
					End If
					scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
					scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
					scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
					scCommand.Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
					scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
					scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
					scCommand.Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
					scCommand.Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
					' The Boolean is bound as bit, so True is stored as 1 and False as 0.
					scCommand.Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
					' Same NULL handling as RequiredDate. Passing Nothing for dtDatePlaced clears
					' DatePlaced, even if blnIsPlaced is True.
					If Not dtDatePlaced.HasValue Then
						scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
					End If
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					scCommand.Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
					scCommand.Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
					scCommand.Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
					scCommand.Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
					scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
					scCommand.Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
					scCommand.Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
					scCommand.Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
					scCommand.Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
					scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
					scCommand.Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus
					' The statement runs once, here. Any SqlException, such as a constraint, type
					' or timeout error, goes to the Catch blocks below.
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As ThreadAbortException
			' The ThreadAbortException is rethrown unchanged, so an aborted thread is not reported
			' as a database error. This Catch must stay ahead of the general Exception Catch, or
			' it would never be reached.
			Throw
		Catch ex As Exception
			' The wrapper keeps the original exception as InnerException and copies its message
			' into its own, so callers can catch ApplicationException and still see the SQL Server
			' error text.
			Throw New ApplicationException("clsDbPurchaseOrder.Update: Error updating record in table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Sub

	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	)

		' Collects one "[Column] = @Column" fragment per parameter. Joined with ", " they form the
		' SET list, in the order the parameters were passed.
		Dim lstColumns As New List(Of String)
		' Validate parameters
		For Each spParam As SqlParameter In aspParams
			' A name without a leading @ is rejected before any SQL is built. This check runs
			' outside the Try, so the caller receives this ApplicationException directly rather
			' than the wrapped form.
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			' TrimStart removes every leading @. For example, "@@Terms" would produce "[Terms] =
			' @@Terms".
			lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
		Next

		' With no parameters the SET list is empty, giving "SET  WHERE [ID] = @ID". The server
		' rejects that statement, and the error is wrapped by the Catch below.
		Dim strSql As String = "UPDATE [PurchaseOrder] " & _
		 "SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [ID] = @ID"

		Try
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is added by this method for the WHERE clause, and it is added before the
					' caller's parameters.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's own SqlParameter objects are attached as they are, so their
					' types, sizes and values are used unchanged, and DBNull.Value in one sets
					' that column to NULL. SqlParameterCollection rejects a parameter that already
					' belongs to another collection, so each call needs newly created parameter
					' objects.
					scCommand.Parameters.AddRange(aspParams)
					' As in the full overload, the number of rows affected is not checked.
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.Update: Error updating record in table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Same full-row update as the first overload, but run on the caller's connection. The
	''' connection must already be open, because this method neither opens nor closes it. Because no
	''' transaction is passed, this overload works only when the connection has no active local
	''' transaction.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal dtLastUpdated As Date, _
	 ByVal strPOTitle As String, _
	 ByVal intPOType As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intWorksheetID As Integer, _
	 ByVal intID As Integer, _
	 ByVal strPONumber As String, _
	 ByVal shtStatus As Int16, _
	 ByVal dtDateCreated As Date, _
	 ByVal strTo As String, _
	 ByVal strShipTo As String, _
	 ByVal strRequisitioner As String, _
	 ByVal strShipVia As String, _
	 ByVal strFOBPoint As String, _
	 ByVal strTerms As String, _
	 ByVal sngTaxRate As Single, _
	 ByVal decShipping As Decimal, _
	 ByVal strFreight As String, _
	 ByVal dtRequiredDate As Date?, _
	 ByVal strConfirmingTo As String, _
	 ByVal strRemarks As String, _
	 ByVal intSupplierID As Integer, _
	 ByVal intOtherStoreID As Integer, _
	 ByVal intCurrencyID As Integer, _
	 ByVal dblExchangeRate As Double, _
	 ByVal intOtherPOID As Integer, _
	 ByVal intInventoryLocation As Integer, _
	 ByVal blnIsPlaced As Boolean, _
	 ByVal dtDatePlaced As Date?, _
	 ByVal intBatchNumber As Integer, _
	 ByVal decEstShipping As Decimal, _
	 ByVal decCurrentShipping As Decimal, _
	 ByVal decEstOtherFees As Decimal, _
	 ByVal decCurrentOtherFees As Decimal, _
	 ByVal decOtherFees As Decimal, _
	 ByVal intCostDistributionMethod As Integer, _
	 ByVal intParentPOId As Integer, _
	 ByVal intRootPOId As Integer, _
	 ByVal intOriginPOId As Integer, _
	 ByVal strMasterPO As String, _
	 ByVal intDiscrepancyStatus As Integer _
	)

		' This statement text is the same as in the other full-row overloads. A column added or
		' removed here must be changed in all three places, along with their parameter lists.
		Const strSql As String = "UPDATE [PurchaseOrder] " & _
		 "SET [LastUpdated] = @LastUpdated, " & _
		 "[POTitle] = @POTitle, " & _
		 "[POType] = @POType, " & _
		 "[StoreID] = @StoreID, " & _
		 "[WorksheetID] = @WorksheetID, " & _
		 "[PONumber] = @PONumber, " & _
		 "[Status] = @Status, " & _
		 "[DateCreated] = @DateCreated, " & _
		 "[To] = @To, " & _
		 "[ShipTo] = @ShipTo, " & _
		 "[Requisitioner] = @Requisitioner, " & _
		 "[ShipVia] = @ShipVia, " & _
		 "[FOBPoint] = @FOBPoint, " & _
		 "[Terms] = @Terms, " & _
		 "[TaxRate] = @TaxRate, " & _
		 "[Shipping] = @Shipping, " & _
		 "[Freight] = @Freight, " & _
		 "[RequiredDate] = @RequiredDate, " & _
		 "[ConfirmingTo] = @ConfirmingTo, " & _
		 "[Remarks] = @Remarks, " & _
		 "[SupplierID] = @SupplierID, " & _
		 "[OtherStoreID] = @OtherStoreID, " & _
		 "[CurrencyID] = @CurrencyID, " & _
		 "[ExchangeRate] = @ExchangeRate, " & _
		 "[OtherPOID] = @OtherPOID, " & _
		 "[InventoryLocation] = @InventoryLocation, " & _
		 "[IsPlaced] = @IsPlaced, " & _
		 "[DatePlaced] = @DatePlaced, " & _
		 "[BatchNumber] = @BatchNumber, " & _
		 "[EstShipping] = @EstShipping, " & _
		 "[CurrentShipping] = @CurrentShipping, " & _
		 "[EstOtherFees] = @EstOtherFees, " & _
		 "[CurrentOtherFees] = @CurrentOtherFees, " & _
		 "[OtherFees] = @OtherFees, " & _
		 "[CostDistributionMethod] = @CostDistributionMethod, " & _
		 "[ParentPOId] = @ParentPOId, " & _
		 "[RootPOId] = @RootPOId, " & _
		 "[OriginPOId] = @OriginPOId, " & _
		 "[MasterPO] = @MasterPO, " & _
		 "[DiscrepancyStatus] = @DiscrepancyStatus " & _
		 "WHERE [ID] = @ID"

		Try
			' Only the command is disposed here. The connection stays open and stays the caller's
			' to manage, so it can be used for further work after this call.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' The parameter list from here to ExecuteNonQuery matches the first overload one
				' for one, including the NULL handling for the two nullable dates.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
				scCommand.Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
				scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
				scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
				scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
				scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
				scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
				scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
				scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
				scCommand.Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
				scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
				scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
				' An empty RequiredDate is stored as NULL. This is one of the two places where a
				' missing value is converted before binding.
				If Not dtRequiredDate.HasValue Then
					scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
				End If
				scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
				scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
				scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				scCommand.Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
				scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
				scCommand.Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
				scCommand.Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
				scCommand.Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
				If Not dtDatePlaced.HasValue Then
					scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
				End If
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCommand.Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
				scCommand.Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
				scCommand.Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
				scCommand.Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
				scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
				scCommand.Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
				scCommand.Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
				scCommand.Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
				scCommand.Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
				scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
				scCommand.Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus
				' Errors here are wrapped below, but the connection stays open. Recovering from
				' the failure, or discarding the connection, is left to the caller.
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As ThreadAbortException
			' An abort passes through without being wrapped, just as in the other overloads.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.Update: Error updating record in table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Partial-column update on the caller's open connection. It builds the SET list the same way
	''' as the own-connection partial overload, and it also does not touch the connection's open
	''' state.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	)

		' Builds one "[Column] = @Column" fragment per caller parameter, which becomes the SET
		' list.
		Dim lstColumns As New List(Of String)
		' Validate parameters
		For Each spParam As SqlParameter In aspParams
			' This name check runs before the Try, so a bad name throws this ApplicationException
			' unwrapped, and nothing is sent to the database.
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			' The column name comes straight from the parameter name, with its leading @
			' characters removed.
			lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
		Next

		' As in the other partial overload, an empty parameter array gives an invalid SET clause
		' that the server rejects.
		Dim strSql As String = "UPDATE [PurchaseOrder] " & _
		 "SET " & String.Join(", ", lstColumns.ToArray) & " WHERE [ID] = @ID"

		Try
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' The caller's parameters cannot reuse the name @ID for the key, because this
				' method adds that name itself.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's parameter objects are added as they are. SqlParameterCollection
				' rejects any object already held by another command's collection.
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As ThreadAbortException
			' An abort is rethrown unchanged, ahead of the general wrapper.
			Throw
		Catch ex As Exception
			' Any other failure is wrapped with the same message prefix as the other overloads, so
			' log text does not reveal which overload was called.
			Throw New ApplicationException("clsDbPurchaseOrder.Update: Error updating record in table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Full-row update enlisted in the caller's transaction on the caller's open connection. The
	''' transaction must belong to scConnection. The change becomes permanent only when the caller
	''' commits, and it is undone on rollback. Commit and rollback are both left to the caller, even
	''' after this method throws.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal dtLastUpdated As Date, _
	 ByVal strPOTitle As String, _
	 ByVal intPOType As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intWorksheetID As Integer, _
	 ByVal intID As Integer, _
	 ByVal strPONumber As String, _
	 ByVal shtStatus As Int16, _
	 ByVal dtDateCreated As Date, _
	 ByVal strTo As String, _
	 ByVal strShipTo As String, _
	 ByVal strRequisitioner As String, _
	 ByVal strShipVia As String, _
	 ByVal strFOBPoint As String, _
	 ByVal strTerms As String, _
	 ByVal sngTaxRate As Single, _
	 ByVal decShipping As Decimal, _
	 ByVal strFreight As String, _
	 ByVal dtRequiredDate As Date?, _
	 ByVal strConfirmingTo As String, _
	 ByVal strRemarks As String, _
	 ByVal intSupplierID As Integer, _
	 ByVal intOtherStoreID As Integer, _
	 ByVal intCurrencyID As Integer, _
	 ByVal dblExchangeRate As Double, _
	 ByVal intOtherPOID As Integer, _
	 ByVal intInventoryLocation As Integer, _
	 ByVal blnIsPlaced As Boolean, _
	 ByVal dtDatePlaced As Date?, _
	 ByVal intBatchNumber As Integer, _
	 ByVal decEstShipping As Decimal, _
	 ByVal decCurrentShipping As Decimal, _
	 ByVal decEstOtherFees As Decimal, _
	 ByVal decCurrentOtherFees As Decimal, _
	 ByVal decOtherFees As Decimal, _
	 ByVal intCostDistributionMethod As Integer, _
	 ByVal intParentPOId As Integer, _
	 ByVal intRootPOId As Integer, _
	 ByVal intOriginPOId As Integer, _
	 ByVal strMasterPO As String, _
	 ByVal intDiscrepancyStatus As Integer _
	)

		' This statement must stay identical to the other two full-row SET lists, or the overloads
		' will write different sets of columns.
		Const strSql As String = "UPDATE [PurchaseOrder] " & _
		 "SET [LastUpdated] = @LastUpdated, " & _
		 "[POTitle] = @POTitle, " & _
		 "[POType] = @POType, " & _
		 "[StoreID] = @StoreID, " & _
		 "[WorksheetID] = @WorksheetID, " & _
		 "[PONumber] = @PONumber, " & _
		 "[Status] = @Status, " & _
		 "[DateCreated] = @DateCreated, " & _
		 "[To] = @To, " & _
		 "[ShipTo] = @ShipTo, " & _
		 "[Requisitioner] = @Requisitioner, " & _
		 "[ShipVia] = @ShipVia, " & _
		 "[FOBPoint] = @FOBPoint, " & _
		 "[Terms] = @Terms, " & _
		 "[TaxRate] = @TaxRate, " & _
		 "[Shipping] = @Shipping, " & _
		 "[Freight] = @Freight, " & _
		 "[RequiredDate] = @RequiredDate, " & _
		 "[ConfirmingTo] = @ConfirmingTo, " & _
		 "[Remarks] = @Remarks, " & _
		 "[SupplierID] = @SupplierID, " & _
		 "[OtherStoreID] = @OtherStoreID, " & _
		 "[CurrencyID] = @CurrencyID, " & _
		 "[ExchangeRate] = @ExchangeRate, " & _
		 "[OtherPOID] = @OtherPOID, " & _
		 "[InventoryLocation] = @InventoryLocation, " & _
		 "[IsPlaced] = @IsPlaced, " & _
		 "[DatePlaced] = @DatePlaced, " & _
		 "[BatchNumber] = @BatchNumber, " & _
		 "[EstShipping] = @EstShipping, " & _
		 "[CurrentShipping] = @CurrentShipping, " & _
		 "[EstOtherFees] = @EstOtherFees, " & _
		 "[CurrentOtherFees] = @CurrentOtherFees, " & _
		 "[OtherFees] = @OtherFees, " & _
		 "[CostDistributionMethod] = @CostDistributionMethod, " & _
		 "[ParentPOId] = @ParentPOId, " & _
		 "[RootPOId] = @RootPOId, " & _
		 "[OriginPOId] = @OriginPOId, " & _
		 "[MasterPO] = @MasterPO, " & _
		 "[DiscrepancyStatus] = @DiscrepancyStatus " & _
		 "WHERE [ID] = @ID"

		Try
			' Passing stTransaction to the constructor enlists the command in the caller's
			' transaction. SqlClient refuses to execute a command without that transaction while a
			' local transaction is pending on its connection.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
				scCommand.Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
				scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
				scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
				scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
				scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
				scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
				scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
				scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
				scCommand.Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
				scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
				scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
				' An empty RequiredDate becomes NULL inside the transaction, so a rollback
				' restores the previous value.
				If Not dtRequiredDate.HasValue Then
					scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
				End If
				scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
				scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
				scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				scCommand.Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
				scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
				scCommand.Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
				scCommand.Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
				scCommand.Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
				' An empty DatePlaced becomes NULL, just as in the other full-row overloads.
				If Not dtDatePlaced.HasValue Then
					scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
				End If
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCommand.Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
				scCommand.Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
				scCommand.Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
				scCommand.Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
				scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
				scCommand.Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
				scCommand.Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
				scCommand.Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
				scCommand.Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
				scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
				scCommand.Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus
				' A failure here leaves the transaction open and unresolved. The caller decides
				' whether to roll back.
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As ThreadAbortException
			' An abort is passed on unwrapped, and the transaction is left for the caller to
			' resolve.
			Throw
		Catch ex As Exception
			' The wrapped exception leaves the transaction uncommitted. The caller should roll
			' back when it catches this ApplicationException.
			Throw New ApplicationException("clsDbPurchaseOrder.Update: Error updating record in table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

End Class
