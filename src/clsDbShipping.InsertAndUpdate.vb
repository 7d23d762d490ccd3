' Writes rows of the SQL Server [Shipping] table with parameterized INSERT and UPDATE statements.
' The two Insert overloads run on a connection and transaction the caller supplies. One lets the
' database assign the ID and reads it back with @@Identity. The other writes an ID the caller
' gives. Update comes in full-row forms that overwrite every column and ParamArray forms that
' build the SET list from the parameters passed; each form has one version that opens its own
' connection from Settings.RmsConnectionString and one that runs on the caller's open connection.
' All six methods rethrow ThreadAbortException unchanged and wrap any other failure in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipping

#Region " INSERT Methods "

	''' <summary>
	''' Inserts one row and returns the ID the database assigned to it. scConnection must already be
	''' open, because nothing here opens or closes it. The INSERT and the ID lookup both run inside
	''' stTransaction, so committing or rolling back stays with the caller.
	''' </summary>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intStoreID As Integer, _
	 ByVal intServiceID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intOrderHistoryID As Integer, _
	 ByVal decCharge As Decimal, _
	 ByVal strTrackingNumber As String, _
	 ByVal strNotes As String, _
	 ByVal strName As String, _
	 ByVal strCompany As String, _
	 ByVal strAddress As String, _
	 ByVal strAddress2 As String, _
	 ByVal strCity As String, _
	 ByVal strState As String, _
	 ByVal strZip As String, _
	 ByVal strCountry As String, _
	 ByVal strEmailAddress As String, _
	 ByVal intStatus As Integer, _
	 ByVal strCODReturnTrackingNumber As String, _
	 ByVal dtPackagingDate As Date?, _
	 ByVal decNetShipCost As Decimal, _
	 ByVal strCarrierName As String, _
	 ByVal strServiceName As String, _
	 ByVal dblTotalWeight As Double, _
	 ByVal decDeclaredValue As Decimal, _
	 ByVal dtDateCreated As Date, _
	 ByVal dtDateProcessed As Date?, _
	 ByVal strPhoneNumber As String, _
	 ByVal strFaxNumber As String) _
	 As Integer

		Try

			' The column list leaves out [ID] so the database supplies it. Each column here must
			' line up by position with its placeholder in the VALUES list; a column added to one
			' list and not the other makes the statement fail.
			Const strSQL As String = "INSERT INTO [Shipping] (" & _
			 "[StoreID], " & _
			 "[ServiceID], " & _
			 "[TransactionNumber], " & _
			 "[OrderHistoryID], " & _
			 "[Charge], " & _
			 "[TrackingNumber], " & _
			 "[Notes], " & _
			 "[Name], " & _
			 "[Company], " & _
			 "[Address], " & _
			 "[Address2], " & _
			 "[City], " & _
			 "[State], " & _
			 "[Zip], " & _
			 "[Country], " & _
			 "[EmailAddress], " & _
			 "[Status], " & _
			 "[CODReturnTrackingNumber], " & _
			 "[PackagingDate], " & _
			 "[NetShipCost], " & _
			 "[CarrierName], " & _
			 "[ServiceName], " & _
			 "[TotalWeight], " & _
			 "[DeclaredValue], " & _
			 "[DateCreated], " & _
			 "[DateProcessed], " & _
			 "[PhoneNumber], " & _
			 "[FaxNumber]" & _
			 ") VALUES (" & _
			 "@StoreID, " & _
			 "@ServiceID, " & _
			 "@TransactionNumber, " & _
			 "@OrderHistoryID, " & _
			 "@Charge, " & _
			 "@TrackingNumber, " & _
			 "@Notes, " & _
			 "@Name, " & _
			 "@Company, " & _
			 "@Address, " & _
			 "@Address2, " & _
			 "@City, " & _
			 "@State, " & _
			 "@Zip, " & _
			 "@Country, " & _
			 "@EmailAddress, " & _
			 "@Status, " & _
			 "@CODReturnTrackingNumber, " & _
			 "@PackagingDate, " & _
			 "@NetShipCost, " & _
			 "@CarrierName, " & _
			 "@ServiceName, " & _
			 "@TotalWeight, " & _
			 "@DeclaredValue, " & _
			 "@DateCreated, " & _
			 "@DateProcessed, " & _
			 "@PhoneNumber, " & _
			 "@FaxNumber" & _
			 ")"

			' Binding stTransaction is required when the connection has a pending local
			' transaction, because SqlClient refuses to execute a command on that connection
			' unless its Transaction is set.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				' 15 seconds is half the SqlCommand default of 30, so a blocked or slow statement
				' fails sooner and surfaces as the wrapped exception below.
				scCommand.CommandTimeout = 15

				' Parameters bind by name, so the order of these Add calls does not matter, but
				' each name must match a placeholder exactly. A String argument that is Nothing
				' leaves its Value unset, and SqlClient then reports the parameter as not
				' supplied, so callers must pass actual strings.
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@ServiceID", SqlDbType.Int).Value = intServiceID
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
				' SQL money keeps four decimal places, so a value such as 12.34567 is stored as
				' 12.3457.
				scCommand.Parameters.Add("@Charge", SqlDbType.Money).Value = decCharge
				scCommand.Parameters.Add("@TrackingNumber", SqlDbType.NVarChar).Value = strTrackingNumber
				scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
				scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
				scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@CODReturnTrackingNumber", SqlDbType.NVarChar).Value = strCODReturnTrackingNumber
				' A Date? with no value would box to Nothing and count as a missing parameter, so
				' DBNull.Value is assigned explicitly to store NULL.
				If Not (dtPackagingDate).HasValue Then
					scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = dtPackagingDate
				End If
				scCommand.Parameters.Add("@NetShipCost", SqlDbType.Money).Value = decNetShipCost
				scCommand.Parameters.Add("@CarrierName", SqlDbType.NVarChar).Value = strCarrierName
				scCommand.Parameters.Add("@ServiceName", SqlDbType.NVarChar).Value = strServiceName
				scCommand.Parameters.Add("@TotalWeight", SqlDbType.Float).Value = dblTotalWeight
				scCommand.Parameters.Add("@DeclaredValue", SqlDbType.Money).Value = decDeclaredValue
				' DateCreated is not nullable here, and SQL datetime starts at 1753-01-01. An
				' unset Date (0001-01-01) is therefore out of range and makes the insert throw.
				scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
				If Not (dtDateProcessed).HasValue Then
					scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
				End If
				scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

				' The affected-row count is not checked; a failed insert surfaces only as an
				' exception.
				scCommand.ExecuteNonQuery()

			End Using ' scCommand

			' @@Identity is tracked per session, so this must run on the same connection and
			' transaction as the INSERT and directly after it to see the new row's value.
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

				scCommand.CommandTimeout = 15

				' @@Identity comes back as a numeric value and CInt narrows it to Integer. If the
				' session produced no identity value, ExecuteScalar returns DBNull, CInt throws,
				' and the catch below wraps that error.
				Return CInt(scCommand.ExecuteScalar())

			End Using ' scCommand

		Catch threadEx As System.Threading.ThreadAbortException
			' Rethrowing keeps a thread abort as its own type rather than letting the general
			' catch turn it into an ApplicationException.
			Throw

		Catch ex As Exception
			' The caller sees, for example, "clsDbShipping.Insert: Error inserting record to table
			' "Shipping": <original message>" with the original exception as InnerException.
			' stTransaction is not rolled back here; that remains the caller's job.
			Throw New ApplicationException("clsDbShipping.Insert: Error inserting record to table ""Shipping"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Inserts one row with an ID the caller chooses and returns nothing, since the caller already
	''' knows the key. If [ID] is an identity column, the session must have IDENTITY_INSERT turned
	''' on for [Shipping], or SQL Server rejects the explicit value.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intServiceID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intOrderHistoryID As Integer, _
	 ByVal decCharge As Decimal, _
	 ByVal strTrackingNumber As String, _
	 ByVal strNotes As String, _
	 ByVal strName As String, _
	 ByVal strCompany As String, _
	 ByVal strAddress As String, _
	 ByVal strAddress2 As String, _
	 ByVal strCity As String, _
	 ByVal strState As String, _
	 ByVal strZip As String, _
	 ByVal strCountry As String, _
	 ByVal strEmailAddress As String, _
	 ByVal intStatus As Integer, _
	 ByVal strCODReturnTrackingNumber As String, _
	 ByVal dtPackagingDate As Date?, _
	 ByVal decNetShipCost As Decimal, _
	 ByVal strCarrierName As String, _
	 ByVal strServiceName As String, _
	 ByVal dblTotalWeight As Double, _
	 ByVal decDeclaredValue As Decimal, _
	 ByVal dtDateCreated As Date, _
	 ByVal dtDateProcessed As Date?, _
	 ByVal strPhoneNumber As String, _
	 ByVal strFaxNumber As String)

		Try

			' Same statement as the first Insert, except that [ID] and @ID lead the two lists.
			Const strSQL As String = "INSERT INTO [Shipping] (" & _
			 "[ID], " & _
			 "[StoreID], " & _
			 "[ServiceID], " & _
			 "[TransactionNumber], " & _
			 "[OrderHistoryID], " & _
			 "[Charge], " & _
			 "[TrackingNumber], " & _
			 "[Notes], " & _
			 "[Name], " & _
			 "[Company], " & _
			 "[Address], " & _
			 "[Address2], " & _
			 "[City], " & _
			 "[State], " & _
			 "[Zip], " & _
			 "[Country], " & _
			 "[EmailAddress], " & _
			 "[Status], " & _
			 "[CODReturnTrackingNumber], " & _
			 "[PackagingDate], " & _
			 "[NetShipCost], " & _
			 "[CarrierName], " & _
			 "[ServiceName], " & _
			 "[TotalWeight], " & _
			 "[DeclaredValue], " & _
			 "[DateCreated], " & _
			 "[DateProcessed], " & _
			 "[PhoneNumber], " & _
			 "[FaxNumber]" & _
			 ") VALUES (" & _
			 "@ID, " & _
			 "@StoreID, " & _
			 "@ServiceID, " & _
			 "@TransactionNumber, " & _
			 "@OrderHistoryID, " & _
			 "@Charge, " & _
			 "@TrackingNumber, " & _
			 "@Notes, " & _
			 "@Name, " & _
			 "@Company, " & _
			 "@Address, " & _
			 "@Address2, " & _
			 "@City, " & _
			 "@State, " & _
			 "@Zip, " & _
			 "@Country, " & _
			 "@EmailAddress, " & _
			 "@Status, " & _
			 "@CODReturnTrackingNumber, " & _
			 "@PackagingDate, " & _
			 "@NetShipCost, " & _
			 "@CarrierName, " & _
			 "@ServiceName, " & _
			 "@TotalWeight, " & _
			 "@DeclaredValue, " & _
			 "@DateCreated, " & _
			 "@DateProcessed, " & _
			 "@PhoneNumber, " & _
			 "@FaxNumber" & _
			 ")"

			' Runs on the caller's connection and transaction, just as the first Insert does, so
			' the row commits or rolls back with the rest of the caller's work.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				scCommand.CommandTimeout = 15

				' The caller's value is written as-is; a clash with an existing key would surface
				' as the wrapped exception.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@ServiceID", SqlDbType.Int).Value = intServiceID
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
				scCommand.Parameters.Add("@Charge", SqlDbType.Money).Value = decCharge
				scCommand.Parameters.Add("@TrackingNumber", SqlDbType.NVarChar).Value = strTrackingNumber
				scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
				scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
				scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@CODReturnTrackingNumber", SqlDbType.NVarChar).Value = strCODReturnTrackingNumber
				' DBNull.Value stands in for an empty Date? for the same reason as in the first
				' Insert.
				If Not (dtPackagingDate).HasValue Then
					scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = dtPackagingDate
				End If
				scCommand.Parameters.Add("@NetShipCost", SqlDbType.Money).Value = decNetShipCost
				scCommand.Parameters.Add("@CarrierName", SqlDbType.NVarChar).Value = strCarrierName
				scCommand.Parameters.Add("@ServiceName", SqlDbType.NVarChar).Value = strServiceName
				scCommand.Parameters.Add("@TotalWeight", SqlDbType.Float).Value = dblTotalWeight
				scCommand.Parameters.Add("@DeclaredValue", SqlDbType.Money).Value = decDeclaredValue
				scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
				If Not (dtDateProcessed).HasValue Then
					scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
				End If
				scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

				' No identity read follows, because the ID was supplied.
				scCommand.ExecuteNonQuery()

			End Using ' scCommand

		Catch threadEx As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Same wrapping as the first Insert, so callers cannot tell the two overloads apart by
			' message.
			Throw New ApplicationException("clsDbShipping.Insert: Error inserting record to table ""Shipping"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

#Region " UPDATE Methods "

	''' <summary>
	''' Overwrites every column of the row whose [ID] equals intID, including DateCreated, so
	''' callers must pass the current values of fields they do not mean to change. It opens its own
	''' connection, so it runs outside any transaction the caller holds. While such a transaction
	''' has the row locked, this call waits until the 15-second timeout.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intServiceID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intOrderHistoryID As Integer, _
	 ByVal decCharge As Decimal, _
	 ByVal strTrackingNumber As String, _
	 ByVal strNotes As String, _
	 ByVal strName As String, _
	 ByVal strCompany As String, _
	 ByVal strAddress As String, _
	 ByVal strAddress2 As String, _
	 ByVal strCity As String, _
	 ByVal strState As String, _
	 ByVal strZip As String, _
	 ByVal strCountry As String, _
	 ByVal strEmailAddress As String, _
	 ByVal intStatus As Integer, _
	 ByVal strCODReturnTrackingNumber As String, _
	 ByVal dtPackagingDate As Date?, _
	 ByVal decNetShipCost As Decimal, _
	 ByVal strCarrierName As String, _
	 ByVal strServiceName As String, _
	 ByVal dblTotalWeight As Double, _
	 ByVal decDeclaredValue As Decimal, _
	 ByVal dtDateCreated As Date, _
	 ByVal dtDateProcessed As Date?, _
	 ByVal strPhoneNumber As String, _
	 ByVal strFaxNumber As String)

		Try

			' If no row has this ID, the UPDATE matches nothing and the method returns without any
			' error.
			Const strSQL As String = "UPDATE [Shipping] SET " & _
			 "[StoreID] = @StoreID, " & _
			 "[ServiceID] = @ServiceID, " & _
			 "[TransactionNumber] = @TransactionNumber, " & _
			 "[OrderHistoryID] = @OrderHistoryID, " & _
			 "[Charge] = @Charge, " & _
			 "[TrackingNumber] = @TrackingNumber, " & _
			 "[Notes] = @Notes, " & _
			 "[Name] = @Name, " & _
			 "[Company] = @Company, " & _
			 "[Address] = @Address, " & _
			 "[Address2] = @Address2, " & _
			 "[City] = @City, " & _
			 "[State] = @State, " & _
			 "[Zip] = @Zip, " & _
			 "[Country] = @Country, " & _
			 "[EmailAddress] = @EmailAddress, " & _
			 "[Status] = @Status, " & _
			 "[CODReturnTrackingNumber] = @CODReturnTrackingNumber, " & _
			 "[PackagingDate] = @PackagingDate, " & _
			 "[NetShipCost] = @NetShipCost, " & _
			 "[CarrierName] = @CarrierName, " & _
			 "[ServiceName] = @ServiceName, " & _
			 "[TotalWeight] = @TotalWeight, " & _
			 "[DeclaredValue] = @DeclaredValue, " & _
			 "[DateCreated] = @DateCreated, " & _
			 "[DateProcessed] = @DateProcessed, " & _
			 "[PhoneNumber] = @PhoneNumber, " & _
			 "[FaxNumber] = @FaxNumber " & _
			 "WHERE [ID] = @ID"

			' Using disposes the connection even when an exception escapes, which closes it and
			' returns it to the pool.
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)

				cnDb.Open()

				' No transaction is set; the statement commits on its own as soon as it runs.
				Using scCommand As New SqlCommand(strSQL, cnDb)

					scCommand.CommandTimeout = 15

					' @ID feeds only the WHERE clause; the ID column itself is never changed.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCommand.Parameters.Add("@ServiceID", SqlDbType.Int).Value = intServiceID
					scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
					scCommand.Parameters.Add("@Charge", SqlDbType.Money).Value = decCharge
					scCommand.Parameters.Add("@TrackingNumber", SqlDbType.NVarChar).Value = strTrackingNumber
					scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
					scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
					scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
					scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
					scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
					scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
					scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
					scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
					scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
					scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
					scCommand.Parameters.Add("@CODReturnTrackingNumber", SqlDbType.NVarChar).Value = strCODReturnTrackingNumber
					' Null dates again need DBNull.Value, so an Update can clear PackagingDate
					' back to NULL.
					If Not (dtPackagingDate).HasValue Then
						scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = dtPackagingDate
					End If
					scCommand.Parameters.Add("@NetShipCost", SqlDbType.Money).Value = decNetShipCost
					scCommand.Parameters.Add("@CarrierName", SqlDbType.NVarChar).Value = strCarrierName
					scCommand.Parameters.Add("@ServiceName", SqlDbType.NVarChar).Value = strServiceName
					scCommand.Parameters.Add("@TotalWeight", SqlDbType.Float).Value = dblTotalWeight
					scCommand.Parameters.Add("@DeclaredValue", SqlDbType.Money).Value = decDeclaredValue
					scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
					If Not (dtDateProcessed).HasValue Then
						scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
					End If
					scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
					scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

					' The affected-row count is discarded, so 0 (no such ID) and 1 look the same
					' to the caller.
					scCommand.ExecuteNonQuery()

				End Using ' scCommand

				' The Dispose at End Using would also close the connection; the explicit Close
				' covers only the success path.
				cnDb.Close()

			End Using ' cnDb

		Catch threadEx As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.Update: Error updating record in table ""Shipping"": " & ex.Message, ex)

		End Try

	End Sub

	Friend Shared Sub Update(ByVal intID As Integer, ParamArray aspParams() As SqlParameter)

		' Collects one "[Column] = @Column" fragment per parameter, in the order the parameters
		' were passed.
		Dim lstMappings As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams

				' This throw happens inside the Try, so the general catch wraps it again. The
				' caller sees, for example, "clsDbShipping.Update: Error updating record in table
				' "Shipping": Parameter name missing leading '@'. Parameter: Status".
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' "@Status" becomes "[Status] = @Status". TrimStart removes every leading "@",
					' so "@@Status" would also map to [Status].
					lstMappings.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
				End If

			Next ' spParam

			' With @Status and @Notes passed, this yields "UPDATE [Shipping] SET [Status] =
			' @Status, [Notes] = @Notes WHERE [ID] = @ID". With no parameters the SET list is
			' empty, SQL Server rejects the statement, and the error surfaces as the wrapped
			' exception.
			Dim strSQL As String = "UPDATE [Shipping] SET " & _
			 String.Join(", ", lstMappings.ToArray()) & _
			 " WHERE [ID] = @ID"

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)

				cnDb.Open()

				Using scCommand As New SqlCommand(strSQL, cnDb)

					scCommand.CommandTimeout = 15

					' @ID is typed here because intID is only an Integer. The caller's parameters
					' keep whatever types they were given.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange throws if any of these parameters already belongs to another
					' command's collection.
					scCommand.Parameters.AddRange(aspParams)

					' Columns not named in aspParams keep their stored values, unlike in the
					' full-row overloads.
					scCommand.ExecuteNonQuery()

				End Using ' scCommand

				' As above, the Dispose at End Using also closes the connection if an exception
				' interrupts the update.
				cnDb.Close()

			End Using ' cnDb

		Catch threadEx As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The wrapped message names Update, whether the error came from building the SQL or
			' from running it.
			Throw New ApplicationException("clsDbShipping.Update: Error updating record in table ""Shipping"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Same full-row overwrite as the first Update, but run on the caller's connection, which must
	''' already be open. No transaction is set on the command. If scConnection has a pending local
	''' transaction, SqlClient refuses to execute it, so this overload suits only connections
	''' without one.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intServiceID As Integer, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal intOrderHistoryID As Integer, _
	 ByVal decCharge As Decimal, _
	 ByVal strTrackingNumber As String, _
	 ByVal strNotes As String, _
	 ByVal strName As String, _
	 ByVal strCompany As String, _
	 ByVal strAddress As String, _
	 ByVal strAddress2 As String, _
	 ByVal strCity As String, _
	 ByVal strState As String, _
	 ByVal strZip As String, _
	 ByVal strCountry As String, _
	 ByVal strEmailAddress As String, _
	 ByVal intStatus As Integer, _
	 ByVal strCODReturnTrackingNumber As String, _
	 ByVal dtPackagingDate As Date?, _
	 ByVal decNetShipCost As Decimal, _
	 ByVal strCarrierName As String, _
	 ByVal strServiceName As String, _
	 ByVal dblTotalWeight As Double, _
	 ByVal decDeclaredValue As Decimal, _
	 ByVal dtDateCreated As Date, _
	 ByVal dtDateProcessed As Date?, _
	 ByVal strPhoneNumber As String, _
	 ByVal strFaxNumber As String)

		Try

			' Must stay the same statement as the first full-row Update; only the connection
			' handling differs.
			Const strSQL As String = "UPDATE [Shipping] SET " & _
			 "[StoreID] = @StoreID, " & _
			 "[ServiceID] = @ServiceID, " & _
			 "[TransactionNumber] = @TransactionNumber, " & _
			 "[OrderHistoryID] = @OrderHistoryID, " & _
			 "[Charge] = @Charge, " & _
			 "[TrackingNumber] = @TrackingNumber, " & _
			 "[Notes] = @Notes, " & _
			 "[Name] = @Name, " & _
			 "[Company] = @Company, " & _
			 "[Address] = @Address, " & _
			 "[Address2] = @Address2, " & _
			 "[City] = @City, " & _
			 "[State] = @State, " & _
			 "[Zip] = @Zip, " & _
			 "[Country] = @Country, " & _
			 "[EmailAddress] = @EmailAddress, " & _
			 "[Status] = @Status, " & _
			 "[CODReturnTrackingNumber] = @CODReturnTrackingNumber, " & _
			 "[PackagingDate] = @PackagingDate, " & _
			 "[NetShipCost] = @NetShipCost, " & _
			 "[CarrierName] = @CarrierName, " & _
			 "[ServiceName] = @ServiceName, " & _
			 "[TotalWeight] = @TotalWeight, " & _
			 "[DeclaredValue] = @DeclaredValue, " & _
			 "[DateCreated] = @DateCreated, " & _
			 "[DateProcessed] = @DateProcessed, " & _
			 "[PhoneNumber] = @PhoneNumber, " & _
			 "[FaxNumber] = @FaxNumber " & _
			 "WHERE [ID] = @ID"

			' The caller owns scConnection, so it is neither opened nor closed here and stays open
			' after the call.
			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				' As in the other full-row Update, intID only selects the row and is not written.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@ServiceID", SqlDbType.Int).Value = intServiceID
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
				scCommand.Parameters.Add("@Charge", SqlDbType.Money).Value = decCharge
				scCommand.Parameters.Add("@TrackingNumber", SqlDbType.NVarChar).Value = strTrackingNumber
				scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				scCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
				scCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
				scCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				scCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				scCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@CODReturnTrackingNumber", SqlDbType.NVarChar).Value = strCODReturnTrackingNumber
				' A Date? without a value is written as NULL, which clears any stored
				' PackagingDate.
				If Not (dtPackagingDate).HasValue Then
					scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = dtPackagingDate
				End If
				scCommand.Parameters.Add("@NetShipCost", SqlDbType.Money).Value = decNetShipCost
				scCommand.Parameters.Add("@CarrierName", SqlDbType.NVarChar).Value = strCarrierName
				scCommand.Parameters.Add("@ServiceName", SqlDbType.NVarChar).Value = strServiceName
				scCommand.Parameters.Add("@TotalWeight", SqlDbType.Float).Value = dblTotalWeight
				scCommand.Parameters.Add("@DeclaredValue", SqlDbType.Money).Value = decDeclaredValue
				scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
				' DateProcessed follows the same NULL handling, so passing Nothing undoes an
				' earlier processed date.
				If Not (dtDateProcessed).HasValue Then
					scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
				End If
				scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

				' A missing ID updates zero rows without raising an error.
				scCommand.ExecuteNonQuery()

			End Using ' scCommand

		Catch threadEx As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The wrap uses the same message text as the self-connecting Update.
			Throw New ApplicationException("clsDbShipping.Update: Error updating record in table ""Shipping"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Partial update on the caller's open connection. It combines the SET-list building of the
	''' ParamArray Update with the connection rules of the previous overload: no transaction is
	''' attached, and the connection is left open.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ParamArray aspParams() As SqlParameter)

		' Holds the "[Column] = @Column" fragments that become the SET list.
		Dim lstMappings As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams

				' A name without a leading "@" aborts before any SQL runs; the general catch
				' rewraps the exception with the Update prefix.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The bracketed column name is the parameter name with its "@" stripped, so
					' the two must match apart from that prefix.
					lstMappings.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
				End If

			Next ' spParam

			' As in the other ParamArray Update, an empty aspParams leaves "SET  WHERE", which SQL
			' Server rejects.
			Dim strSQL As String = "UPDATE [Shipping] SET " & _
			 String.Join(", ", lstMappings.ToArray()) & _
			 " WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				' intID is bound as Int to match the WHERE clause; the caller's parameters are
				' added after it.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The passed SqlParameter objects stay attached to this command's collection.
				' Reusing them in a later call will fail when they are added again.
				scCommand.Parameters.AddRange(aspParams)

				' As elsewhere, zero matched rows are not reported.
				scCommand.ExecuteNonQuery()

			End Using ' scCommand

		Catch threadEx As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Any failure, including a bad parameter name, reaches the caller as an
			' ApplicationException with the Update prefix and the original error as its inner
			' exception.
			Throw New ApplicationException("clsDbShipping.Update: Error updating record in table ""Shipping"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

End Class
