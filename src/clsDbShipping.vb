' Adds one row to the Shipping table through four Insert overloads. They differ on two points. The
' first is whether the method opens its own connection from Settings.RmsConnectionString or runs
' on a connection the caller passes in. The second is whether the database generates the ID, in
' which case the Function forms return it, or the caller supplies it in the Sub forms. Every
' overload binds each column to a typed parameter, turns an empty Nullable date into SQL NULL and
' executes one INSERT; the Function forms then read @@Identity on that same connection, so the
' insert must run first. Any failure other than a thread abort leaves as an ApplicationException
' wrapping the original.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipping
	
	'****************************************************************
	'*** CREATE
	'****************************************************************
	Friend Shared Function Insert(ByVal intStoreID As Integer, ByVal intServiceID As Integer, ByVal intTransactionNumber As Integer, ByVal intOrderHistoryID As Integer, ByVal decCharge As Decimal, ByVal strTrackingNumber As String, ByVal strNotes As String, ByVal strName As String, ByVal strCompany As String, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strState As String, ByVal strZip As String, ByVal strCountry As String, ByVal strEmailAddress As String, ByVal intStatus As Integer, ByVal strCODReturnTrackingNumber As String, ByVal dtPackagingDate As System.Nullable (Of Date), ByVal decNetShipCost As Decimal, ByVal strCarrierName As String, ByVal strServiceName As String, ByVal dblTotalWeight As Double, ByVal decDeclaredValue As Decimal, ByVal dtDateCreated As Date, ByVal dtDateProcessed As System.Nullable (Of Date), ByVal strPhoneNumber As String, ByVal strFaxNumber As String) As Integer
		' Opens and disposes its own connection, so the row is written apart from any connection
		' the caller holds. The result is the identity value the database assigned to the new row.
		Try

            ' The column list and the VALUES list must keep the same order and length, because SQL
            ' Server pairs them by position; a column added to one list but not the other makes
            ' the statement fail at execution. The @ names are matched to the parameters below by
            ' name.
            Const sqlQuery As String = "INSERT INTO [Shipping] (" & _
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
											 "@FaxNumber)"
			
            ' The Using block disposes the connection even when the insert or the identity query
            ' throws, so an exception does not leave the connection open.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' Both commands below need an open connection. Opening it once here lets the
				' identity query run in the same session as the insert.
				scConnection.Open
				
				'Set the command object so it knows to execute a SQL query
                Using scCommand As New SqlCommand(sqlQuery, scConnection)
                    ' Fifteen seconds instead of the SqlCommand default of thirty; when it elapses
                    ' a SqlException is raised and the catch below wraps it.
                    scCommand.CommandTimeout = 15

                    'Add Parameters 
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' Parameters are bound by name, so the order they are added in does not have
                    ' to follow the column order in the statement.
                    scCommand.Parameters.Add("@ServiceID", SqlDbType.Int).Value = intServiceID
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                    ' Money keeps four decimal places within a fixed range. A Decimal outside that
                    ' range is rejected when the command executes, not at this assignment.
                    scCommand.Parameters.Add("@Charge", SqlDbType.Money).Value = decCharge
                    ' NVarChar is given no size here, so SqlClient sizes each string parameter
                    ' from the value it receives.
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
                    ' Status is stored as a plain integer; no check on allowed values is made in
                    ' this method.
                    scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    scCommand.Parameters.Add("@CODReturnTrackingNumber", SqlDbType.NVarChar).Value = strCODReturnTrackingNumber

                    ' An empty Nullable boxes to Nothing, and SqlClient treats a parameter whose
                    ' Value is Nothing as not supplied, which fails the INSERT. DBNull.Value is
                    ' what stores SQL NULL in the column.
                    If Not dtPackagingDate.HasValue Then
                        scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' With a value present the Date is sent as SQL datetime. That type's range
                        ' starts much later than Date.MinValue, so an unset default Date fails at
                        ' execution.
                        scCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = dtPackagingDate
                    End If

                    ' Same Money rules as Charge: four decimal places, range checked at execution.
                    scCommand.Parameters.Add("@NetShipCost", SqlDbType.Money).Value = decNetShipCost
                    scCommand.Parameters.Add("@CarrierName", SqlDbType.NVarChar).Value = strCarrierName
                    scCommand.Parameters.Add("@ServiceName", SqlDbType.NVarChar).Value = strServiceName
                    ' Float maps directly to a .NET Double, so the weight is stored without
                    ' conversion.
                    scCommand.Parameters.Add("@TotalWeight", SqlDbType.Float).Value = dblTotalWeight
                    scCommand.Parameters.Add("@DeclaredValue", SqlDbType.Money).Value = decDeclaredValue
                    ' DateCreated is not Nullable, so a value is always sent; it must fall inside
                    ' the SQL datetime range.
                    scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated

                    ' Same null handling as PackagingDate: a row with no processed date gets SQL
                    ' NULL.
                    If Not dtDateProcessed.HasValue Then
                        scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
                    End If

                    scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

                    ' The returned row count is ignored. A constraint, type or timeout failure
                    ' raises a SqlException instead, and that is wrapped below.
                    scCommand.ExecuteNonQuery()
                End Using

                'Return created record ID
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' Same fifteen-second limit as the insert.
                    scCommand.CommandTimeout = 15
                    ' @@Identity gives the last identity value generated in this connection's
                    ' session, which is why it runs on scConnection right after the insert.
                    ' ExecuteScalar returns it as a numeric object and CInt converts it; for
                    ' example, an insert assigned ID 5012 yields 5012 here. If no identity was
                    ' generated, the value is DBNull, CInt throws, and the error is wrapped below.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using

                'Close connection
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged so the general clause below does not turn it into
            ' an ApplicationException. Catch clauses are tested in order, so this one must stay
            ' first.
            Throw
		Catch ex As Exception
            ' Keeps the original as InnerException and appends its message. For example, a timeout
            ' becomes "clsDbShipping.Insert: Error inserting record to table "Shipping": "
            ' followed by the SqlClient timeout text. All four overloads use this same text, so
            ' only the stack trace tells which one failed.
            Throw New System.ApplicationException("clsDbShipping.Insert: Error inserting record to table ""Shipping""" & ": " & ex.Message, ex)
		End Try
	End Function
	
	
	'****************************************************************
	'*** CREATE
	'****************************************************************
	Friend Shared Sub Insert(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intServiceID As Integer, ByVal intTransactionNumber As Integer, ByVal intOrderHistoryID As Integer, ByVal decCharge As Decimal, ByVal strTrackingNumber As String, ByVal strNotes As String, ByVal strName As String, ByVal strCompany As String, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strState As String, ByVal strZip As String, ByVal strCountry As String, ByVal strEmailAddress As String, ByVal intStatus As Integer, ByVal strCODReturnTrackingNumber As String, ByVal dtPackagingDate As System.Nullable (Of Date), ByVal decNetShipCost As Decimal, ByVal strCarrierName As String, ByVal strServiceName As String, ByVal dblTotalWeight As Double, ByVal decDeclaredValue As Decimal, ByVal dtDateCreated As Date, ByVal dtDateProcessed As System.Nullable (Of Date), ByVal strPhoneNumber As String, ByVal strFaxNumber As String)
		' Same flow as the first overload on its own connection, except that the caller supplies
		' the ID. No identity is read back and nothing is returned.
		Try

            ' Identical to the first statement except that [ID] and @ID lead the two lists; they
            ' must stay at matching positions.
            Const sqlQuery As String = "INSERT INTO [Shipping] (" & _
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
											 "@FaxNumber)"
			
            ' Disposed at End Using whether the insert succeeds or throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' Opened for the single insert below only.
				scConnection.Open
				
				'Set the command object so it knows to execute a SQL query
                Using scCommand As New SqlCommand(sqlQuery, scConnection)
                    ' Same fifteen-second limit as the other overloads.
                    scCommand.CommandTimeout = 15

                    'Add Parameters 
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' @ID, added just above, carries the caller's key. The remaining parameters
                    ' match the identity-generating overload one for one.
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

                    ' As in the first overload, a missing packaging date is sent as DBNull.Value
                    ' rather than Nothing, so the column receives NULL instead of the command
                    ' failing.
                    If Not dtPackagingDate.HasValue Then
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

                    ' A missing processed date likewise becomes SQL NULL.
                    If Not dtDateProcessed.HasValue Then
                        scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
                    End If

                    scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

                    ' The only database call in this overload; no identity query follows, since
                    ' the caller already knows the ID.
                    scCommand.ExecuteNonQuery()
                End Using

                'Close connection
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Kept ahead of the general catch so a thread abort passes through without being
            ' wrapped.
            Throw
		Catch ex As Exception
            ' Same wrapped message as the other overloads; InnerException holds the SqlException
            ' or other original error.
            Throw New System.ApplicationException("clsDbShipping.Insert: Error inserting record to table ""Shipping""" & ": " & ex.Message, ex)
		End Try
	End Sub
	
	
	'****************************************************************
	'*** CREATE
	'****************************************************************
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intStoreID As Integer, ByVal intServiceID As Integer, ByVal intTransactionNumber As Integer, ByVal intOrderHistoryID As Integer, ByVal decCharge As Decimal, ByVal strTrackingNumber As String, ByVal strNotes As String, ByVal strName As String, ByVal strCompany As String, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strState As String, ByVal strZip As String, ByVal strCountry As String, ByVal strEmailAddress As String, ByVal intStatus As Integer, ByVal strCODReturnTrackingNumber As String, ByVal dtPackagingDate As System.Nullable (Of Date), ByVal decNetShipCost As Decimal, ByVal strCarrierName As String, ByVal strServiceName As String, ByVal dblTotalWeight As Double, ByVal decDeclaredValue As Decimal, ByVal dtDateCreated As Date, ByVal dtDateProcessed As System.Nullable (Of Date), ByVal strPhoneNumber As String, ByVal strFaxNumber As String) As Integer
		' Runs on a connection the caller owns. It must already be open, since ExecuteNonQuery
		' throws InvalidOperationException on a closed connection, and this method neither opens,
		' closes nor disposes it. This lets a caller make several inserts over one connection and
		' read each new ID in the same session.
		Try

            ' Same column and parameter lists as the first overload; the copies must be kept in
            ' step.
            Const sqlQuery As String = "INSERT INTO [Shipping] (" & _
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
											 "@FaxNumber)"
			
			'Set the command object so it knows to execute a SQL query
            Using scCommand As New SqlCommand(sqlQuery, scConnection)
                ' Only the command is disposed at End Using; the connection stays open for the
                ' caller after return.
                scCommand.CommandTimeout = 15

                'Add Parameters 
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

                ' Empty Nullable dates become DBNull.Value here, exactly as in the overloads that
                ' open their own connection.
                If Not dtPackagingDate.HasValue Then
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

                If Not dtDateProcessed.HasValue Then
                    scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
                End If

                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

                ' Must run before the identity query below on the same connection. Otherwise
                ' @@Identity would report whatever identity this session generated earlier.
                scCommand.ExecuteNonQuery()
            End Using

            'Return created record ID
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' Same fifteen-second limit as the insert.
                scCommand.CommandTimeout = 15
                ' Reads the identity generated by the insert just executed on the caller's
                ' connection. CInt converts the scalar, so a DBNull result throws and is wrapped
                ' below.
                Insert = CInt(scCommand.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped, as in the other overloads.
            Throw
		Catch ex As Exception
            ' The caller's connection is left as it was; after a failure it stays open, and
            ' closing or reusing it is up to the caller.
            Throw New System.ApplicationException("clsDbShipping.Insert: Error inserting record to table ""Shipping""" & ": " & ex.Message, ex)
		End Try
	End Function
	
	
	'****************************************************************
	'*** CREATE
	'****************************************************************
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intServiceID As Integer, ByVal intTransactionNumber As Integer, ByVal intOrderHistoryID As Integer, ByVal decCharge As Decimal, ByVal strTrackingNumber As String, ByVal strNotes As String, ByVal strName As String, ByVal strCompany As String, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strState As String, ByVal strZip As String, ByVal strCountry As String, ByVal strEmailAddress As String, ByVal intStatus As Integer, ByVal strCODReturnTrackingNumber As String, ByVal dtPackagingDate As System.Nullable (Of Date), ByVal decNetShipCost As Decimal, ByVal strCarrierName As String, ByVal strServiceName As String, ByVal dblTotalWeight As Double, ByVal decDeclaredValue As Decimal, ByVal dtDateCreated As Date, ByVal dtDateProcessed As System.Nullable (Of Date), ByVal strPhoneNumber As String, ByVal strFaxNumber As String)
		' Caller-connection form with an explicit ID. The connection must already be open and is
		' left open, and nothing is returned because the key comes from the caller.
		Try

            ' [ID] and @ID come first; otherwise the lists match the other overloads and must stay
            ' aligned by position.
            Const sqlQuery As String = "INSERT INTO [Shipping] (" & _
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
											 "@FaxNumber)"
			
			'Set the command object so it knows to execute a SQL query
            Using scCommand As New SqlCommand(sqlQuery, scConnection)
                ' Same fifteen-second timeout; only this command is disposed, not the connection.
                scCommand.CommandTimeout = 15

                'Add Parameters 
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Every parameter after @ID mirrors the other overloads by name and SQL type.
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

                ' A missing packaging date becomes DBNull.Value so the column is stored as NULL.
                If Not dtPackagingDate.HasValue Then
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

                ' A missing processed date becomes DBNull.Value in the same way.
                If Not dtDateProcessed.HasValue Then
                    scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
                End If

                scCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber

                ' The single statement of this overload; server errors surface as SqlException and
                ' are wrapped below.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged ahead of the general catch.
            Throw
		Catch ex As Exception
            ' Same wrapped message as the other overloads; the caller's connection remains open
            ' whether the insert succeeded or not.
            Throw New System.ApplicationException("clsDbShipping.Insert: Error inserting record to table ""Shipping""" & ": " & ex.Message, ex)
		End Try
	End Sub
	
End Class
