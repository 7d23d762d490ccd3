' Writes single rows into the ShippingService table through four Insert overloads that all bind
' the same 37 data parameters to a fixed parameterized INSERT. The overloads differ in two ways.
' They either open and close their own connection from Settings.RmsConnectionString or run on an
' open connection the caller owns. They either let the database assign the key and read it back
' with SELECT @@Identity, or take an explicit ID from the caller. Each overload lets a
' ThreadAbortException pass unchanged and wraps any other failure in an ApplicationException that
' keeps the original as InnerException. No state is kept between calls, so the overloads can be
' called in any order.
Partial Friend NotInheritable Class clsDbShippingService
	Friend Shared Function Insert _
	( _
		ByVal intCarrierID As Integer, _
		ByVal strName As String, _
		ByVal blnChargeByWeight As Boolean, _
		ByVal blnInterpolate As Boolean, _
		ByVal dblValue1 As Double, _
		ByVal decCharge1 As Decimal, _
		ByVal dblValue2 As Double, _
		ByVal decCharge2 As Decimal, _
		ByVal dblValue3 As Double, _
		ByVal decCharge3 As Decimal, _
		ByVal dblValue4 As Double, _
		ByVal decCharge4 As Decimal, _
		ByVal dblValue5 As Double, _
		ByVal decCharge5 As Decimal, _
		ByVal dblValue6 As Double, _
		ByVal decCharge6 As Decimal, _
		ByVal dblValue7 As Double, _
		ByVal decCharge7 As Decimal, _
		ByVal dblValue8 As Double, _
		ByVal decCharge8 As Decimal, _
		ByVal dblValue9 As Double, _
		ByVal decCharge9 As Decimal, _
		ByVal dblValue10 As Double, _
		ByVal decCharge10 As Decimal, _
		ByVal dblValue11 As Double, _
		ByVal decCharge11 As Decimal, _
		ByVal dblValue12 As Double, _
		ByVal decCharge12 As Decimal, _
		ByVal dblValue13 As Double, _
		ByVal decCharge13 As Decimal, _
		ByVal dblValue14 As Double, _
		ByVal decCharge14 As Decimal, _
		ByVal dblValue15 As Double, _
		ByVal decCharge15 As Decimal, _
		ByVal dtLastUpdated As Date?, _
		ByVal intHQID As Integer, _
		ByVal strCode As String _
	) As Integer

		' Parameters are matched by name, not position, so the order of the Add calls below need
		' not follow this column list. Each @name here must still have exactly one matching Add,
		' or SQL Server rejects the statement. Every overload carries its own copy of this text,
		' so a column change must be made in all four.
		Const strSQL As String = "INSERT INTO [ShippingService] ([CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [HQID], [Code]) VALUES (@CarrierID, @Name, @ChargeByWeight, @Interpolate, @Value1, @Charge1, @Value2, @Charge2, @Value3, @Charge3, @Value4, @Charge4, @Value5, @Charge5, @Value6, @Charge6, @Value7, @Charge7, @Value8, @Charge8, @Value9, @Charge9, @Value10, @Charge10, @Value11, @Charge11, @Value12, @Charge12, @Value13, @Charge13, @Value14, @Charge14, @Value15, @Charge15, @LastUpdated, @HQID, @Code)"

		' Declared outside the Try so it can be returned after the Using blocks have ended. Every
		' failure path throws, so the default of 0 is never returned to a caller.
		Dim intNewID As Integer

		Try

			' The Using disposes the connection on every exit path, including when a command or
			' the identity conversion throws.
			Using local_connection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				local_connection.Open()

				' Insert record.
				Using local_command As New SqlClient.SqlCommand(strSQL, local_connection)

					' Fifteen seconds, half of SqlClient's 30-second default. A timeout raises a
					' SqlException, which the general Catch below wraps.
					local_command.CommandTimeout = 15

					local_command.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
					' Strings are assigned as they are, unlike LastUpdated. SqlClient treats a
					' parameter whose Value is Nothing as not supplied, so callers must pass a
					' real string, possibly empty, for Name and Code or the command fails. No size
					' is given, so the parameter length is taken from the value.
					local_command.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					local_command.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
					local_command.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
					' Double maps to SQL float without conversion loss.
					local_command.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
					' SQL money keeps four decimal places and a range of about plus or minus 922
					' trillion. A Decimal outside that range makes the call fail instead of being
					' stored.
					local_command.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
					local_command.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
					local_command.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
					local_command.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
					local_command.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
					local_command.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
					local_command.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
					local_command.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
					local_command.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
					local_command.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
					local_command.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
					local_command.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
					local_command.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
					local_command.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
					local_command.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
					local_command.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
					local_command.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
					local_command.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
					local_command.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
					local_command.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
					local_command.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
					local_command.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
					local_command.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
					local_command.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
					local_command.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
					local_command.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
					local_command.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
					local_command.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
					local_command.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
					' A Nothing date is sent as DBNull so the column receives SQL NULL. Assigning
					' the empty Nullable directly would box to Nothing, which SqlClient treats as
					' a missing parameter.
					If Not dtLastUpdated.HasValue Then
						local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						' SQL datetime accepts only the years 1753 through 9999. A Date such as
						' Date.MinValue therefore makes the insert fail with a SqlException.
						local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					local_command.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					local_command.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

					' The affected row count is discarded. Constraint violations and value
					' overflows surface here as a SqlException.
					local_command.ExecuteNonQuery()

				End Using

				' Return the new record identity.
				Using local_command As New SqlClient.SqlCommand("SELECT @@Identity", local_connection)
					local_command.CommandTimeout = 15
					' @@Identity is the last identity value generated in this connection's
					' session, in any scope. That is why it runs on the same open connection right
					' after the insert, with nothing run in between. If no identity was produced,
					' the scalar is DBNull and CInt throws, which the Catch wraps like any other
					' failure.
					intNewID = CInt(local_command.ExecuteScalar())
				End Using

				' Returns the connection to the pool before the Using ends. The Using would close
				' it anyway on exception paths.
				local_connection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			' Do not log thread abort errors.
			Throw
		Catch ex As Exception
			' The prefix reads "Insert" in all four overloads, so the stack trace, not the
			' message, shows which overload failed. The original exception stays reachable through
			' InnerException.
			Throw New ApplicationException("clsDbShippingService.Insert: Error inserting record to table ""ShippingService"": " & ex.Message, ex)
		End Try

		' Reached only after both the insert and the identity query have succeeded.
		Return intNewID

	End Function

	''' <summary>
	''' Inserts a row whose ID the caller chooses, on a connection this method opens and closes
	''' itself. Nothing is read back, because the caller already holds the key. Whether the server
	''' accepts the explicit value depends on the table definition, and any rejection comes back as
	''' the wrapped ApplicationException.
	''' </summary>
	Friend Shared Sub Insert _
	( _
		ByVal intID As Integer, _
		ByVal intCarrierID As Integer, _
		ByVal strName As String, _
		ByVal blnChargeByWeight As Boolean, _
		ByVal blnInterpolate As Boolean, _
		ByVal dblValue1 As Double, _
		ByVal decCharge1 As Decimal, _
		ByVal dblValue2 As Double, _
		ByVal decCharge2 As Decimal, _
		ByVal dblValue3 As Double, _
		ByVal decCharge3 As Decimal, _
		ByVal dblValue4 As Double, _
		ByVal decCharge4 As Decimal, _
		ByVal dblValue5 As Double, _
		ByVal decCharge5 As Decimal, _
		ByVal dblValue6 As Double, _
		ByVal decCharge6 As Decimal, _
		ByVal dblValue7 As Double, _
		ByVal decCharge7 As Decimal, _
		ByVal dblValue8 As Double, _
		ByVal decCharge8 As Decimal, _
		ByVal dblValue9 As Double, _
		ByVal decCharge9 As Decimal, _
		ByVal dblValue10 As Double, _
		ByVal decCharge10 As Decimal, _
		ByVal dblValue11 As Double, _
		ByVal decCharge11 As Decimal, _
		ByVal dblValue12 As Double, _
		ByVal decCharge12 As Decimal, _
		ByVal dblValue13 As Double, _
		ByVal decCharge13 As Decimal, _
		ByVal dblValue14 As Double, _
		ByVal decCharge14 As Decimal, _
		ByVal dblValue15 As Double, _
		ByVal decCharge15 As Decimal, _
		ByVal dtLastUpdated As Date?, _
		ByVal intHQID As Integer, _
		ByVal strCode As String _
	)

		' Same statement as the generated-key overloads, with [ID] and @ID added as the first
		' column and value.
		Const strSQL As String = "INSERT INTO [ShippingService] ([ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [HQID], [Code]) VALUES (@ID, @CarrierID, @Name, @ChargeByWeight, @Interpolate, @Value1, @Charge1, @Value2, @Charge2, @Value3, @Charge3, @Value4, @Charge4, @Value5, @Charge5, @Value6, @Charge6, @Value7, @Charge7, @Value8, @Charge8, @Value9, @Charge9, @Value10, @Charge10, @Value11, @Charge11, @Value12, @Charge12, @Value13, @Charge13, @Value14, @Charge14, @Value15, @Charge15, @LastUpdated, @HQID, @Code)"

		Try

			' The connection is disposed by the Using on every exit, so a failed insert does not
			' leave it open.
			Using local_connection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				local_connection.Open()

				' Insert record.
				Using local_command As New SqlClient.SqlCommand(strSQL, local_connection)
					' Same 15-second limit as the other overloads.
					local_command.CommandTimeout = 15

					' Bound as a plain Int and passed through unchecked. Zero and negative values
					' reach the server as given.
					local_command.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					local_command.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
					local_command.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					local_command.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
					local_command.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
					local_command.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
					local_command.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
					local_command.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
					local_command.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
					local_command.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
					local_command.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
					local_command.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
					local_command.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
					local_command.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
					local_command.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
					local_command.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
					local_command.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
					local_command.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
					local_command.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
					local_command.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
					local_command.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
					local_command.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
					local_command.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
					local_command.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
					local_command.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
					local_command.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
					local_command.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
					local_command.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
					local_command.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
					local_command.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
					local_command.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
					local_command.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
					local_command.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
					local_command.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
					local_command.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
					' Same NULL mapping as the generated-key overload. An empty Nullable becomes
					' DBNull rather than a missing parameter.
					If Not dtLastUpdated.HasValue Then
						local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					local_command.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					local_command.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

					' No identity query follows, so this is the only round trip besides opening
					' the connection.
					local_command.ExecuteNonQuery()

				End Using

				' Explicit close before dispose. Dispose alone would also close the connection.
				local_connection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			' Do not log thread abort errors.
			Throw
		Catch ex As Exception
			' Same message text as the other overloads. Only the stack trace tells them apart.
			Throw New ApplicationException("clsDbShippingService.Insert: Error inserting record to table ""ShippingService"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Generated-key insert on a connection the caller owns and must already have opened. The
	''' connection is never opened, closed or disposed here, so several inserts can share one
	''' connection. The command's Transaction property is never set, so the connection must not hold
	''' a pending local SqlTransaction, or SqlClient rejects the command.
	''' </summary>
	Friend Shared Function Insert _
	( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intCarrierID As Integer, _
		ByVal strName As String, _
		ByVal blnChargeByWeight As Boolean, _
		ByVal blnInterpolate As Boolean, _
		ByVal dblValue1 As Double, _
		ByVal decCharge1 As Decimal, _
		ByVal dblValue2 As Double, _
		ByVal decCharge2 As Decimal, _
		ByVal dblValue3 As Double, _
		ByVal decCharge3 As Decimal, _
		ByVal dblValue4 As Double, _
		ByVal decCharge4 As Decimal, _
		ByVal dblValue5 As Double, _
		ByVal decCharge5 As Decimal, _
		ByVal dblValue6 As Double, _
		ByVal decCharge6 As Decimal, _
		ByVal dblValue7 As Double, _
		ByVal decCharge7 As Decimal, _
		ByVal dblValue8 As Double, _
		ByVal decCharge8 As Decimal, _
		ByVal dblValue9 As Double, _
		ByVal decCharge9 As Decimal, _
		ByVal dblValue10 As Double, _
		ByVal decCharge10 As Decimal, _
		ByVal dblValue11 As Double, _
		ByVal decCharge11 As Decimal, _
		ByVal dblValue12 As Double, _
		ByVal decCharge12 As Decimal, _
		ByVal dblValue13 As Double, _
		ByVal decCharge13 As Decimal, _
		ByVal dblValue14 As Double, _
		ByVal decCharge14 As Decimal, _
		ByVal dblValue15 As Double, _
		ByVal decCharge15 As Decimal, _
		ByVal dtLastUpdated As Date?, _
		ByVal intHQID As Integer, _
		ByVal strCode As String _
	) As Integer

		' Identical to the statement in the first overload. Keep the two in step when the table
		' changes.
		Const strSQL As String = "INSERT INTO [ShippingService] ([CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [HQID], [Code]) VALUES (@CarrierID, @Name, @ChargeByWeight, @Interpolate, @Value1, @Charge1, @Value2, @Charge2, @Value3, @Charge3, @Value4, @Charge4, @Value5, @Charge5, @Value6, @Charge6, @Value7, @Charge7, @Value8, @Charge8, @Value9, @Charge9, @Value10, @Charge10, @Value11, @Charge11, @Value12, @Charge12, @Value13, @Charge13, @Value14, @Charge14, @Value15, @Charge15, @LastUpdated, @HQID, @Code)"

		' The Try covers only the two commands. This method owns no connection, so the commands'
		' own Using blocks are the only cleanup.
		Try

			' Insert record.
			Using local_command As New SqlClient.SqlCommand(strSQL, scConnection)
				' Same 15-second limit as the other overloads.
				local_command.CommandTimeout = 15

				local_command.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				' Name must not be Nothing, for the same missing-parameter reason as in the other
				' overloads.
				local_command.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				local_command.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
				local_command.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
				local_command.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
				local_command.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
				local_command.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
				local_command.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
				local_command.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
				local_command.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
				local_command.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
				local_command.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
				local_command.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
				local_command.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
				local_command.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
				local_command.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
				local_command.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
				local_command.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
				local_command.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
				local_command.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
				local_command.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
				local_command.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
				local_command.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
				local_command.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
				local_command.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
				local_command.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
				local_command.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
				local_command.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
				local_command.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
				local_command.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
				local_command.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
				local_command.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
				local_command.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
				local_command.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
				' An empty Nullable becomes DBNull, so LastUpdated is stored as NULL.
				If Not dtLastUpdated.HasValue Then
					local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				local_command.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				local_command.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

				' A failure here leaves the caller's connection open. The caller decides whether
				' to keep using it.
				local_command.ExecuteNonQuery()

			End Using

			' Return the new record identity.
			Using local_command As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				local_command.CommandTimeout = 15
				' Returning inside the Using still disposes the command before control leaves.
				' @@Identity reads the session's last identity, so it must run on the caller's
				' connection directly after the insert above.
				Return CInt(local_command.ExecuteScalar())
			End Using

		Catch ex1 As Threading.ThreadAbortException
			' Do not log thread abort errors.
			Throw
		Catch ex As Exception
			' Wrapping happens before the exception reaches the caller, who still owns and must
			' close the connection.
			Throw New ApplicationException("clsDbShippingService.Insert: Error inserting record to table ""ShippingService"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines a caller-owned open connection with a caller-chosen ID and returns nothing. It
	''' suits writing several rows with known keys over one connection that the caller manages. The
	''' same rule about a pending local transaction applies, because no Transaction is assigned to
	''' the command.
	''' </summary>
	Friend Shared Sub Insert _
	( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intID As Integer, _
		ByVal intCarrierID As Integer, _
		ByVal strName As String, _
		ByVal blnChargeByWeight As Boolean, _
		ByVal blnInterpolate As Boolean, _
		ByVal dblValue1 As Double, _
		ByVal decCharge1 As Decimal, _
		ByVal dblValue2 As Double, _
		ByVal decCharge2 As Decimal, _
		ByVal dblValue3 As Double, _
		ByVal decCharge3 As Decimal, _
		ByVal dblValue4 As Double, _
		ByVal decCharge4 As Decimal, _
		ByVal dblValue5 As Double, _
		ByVal decCharge5 As Decimal, _
		ByVal dblValue6 As Double, _
		ByVal decCharge6 As Decimal, _
		ByVal dblValue7 As Double, _
		ByVal decCharge7 As Decimal, _
		ByVal dblValue8 As Double, _
		ByVal decCharge8 As Decimal, _
		ByVal dblValue9 As Double, _
		ByVal decCharge9 As Decimal, _
		ByVal dblValue10 As Double, _
		ByVal decCharge10 As Decimal, _
		ByVal dblValue11 As Double, _
		ByVal decCharge11 As Decimal, _
		ByVal dblValue12 As Double, _
		ByVal decCharge12 As Decimal, _
		ByVal dblValue13 As Double, _
		ByVal decCharge13 As Decimal, _
		ByVal dblValue14 As Double, _
		ByVal decCharge14 As Decimal, _
		ByVal dblValue15 As Double, _
		ByVal decCharge15 As Decimal, _
		ByVal dtLastUpdated As Date?, _
		ByVal intHQID As Integer, _
		ByVal strCode As String _
	)

		' Explicit-ID statement, identical to the one in the second overload.
		Const strSQL As String = "INSERT INTO [ShippingService] ([ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [HQID], [Code]) VALUES (@ID, @CarrierID, @Name, @ChargeByWeight, @Interpolate, @Value1, @Charge1, @Value2, @Charge2, @Value3, @Charge3, @Value4, @Charge4, @Value5, @Charge5, @Value6, @Charge6, @Value7, @Charge7, @Value8, @Charge8, @Value9, @Charge9, @Value10, @Charge10, @Value11, @Charge11, @Value12, @Charge12, @Value13, @Charge13, @Value14, @Charge14, @Value15, @Charge15, @LastUpdated, @HQID, @Code)"

		' Only the insert command is guarded here. The connection's state stays the caller's
		' concern.
		Try

			' Insert record.
			Using local_command As New SqlClient.SqlCommand(strSQL, scConnection)
				' Same 15-second limit as the other overloads.
				local_command.CommandTimeout = 15

				' The caller's ID is sent unchecked. A clash with an existing row shows up only as
				' the wrapped exception.
				local_command.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				local_command.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				local_command.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				local_command.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
				local_command.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
				local_command.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
				local_command.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
				local_command.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
				local_command.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
				local_command.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
				local_command.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
				local_command.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
				local_command.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
				local_command.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
				local_command.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
				local_command.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
				local_command.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
				local_command.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
				local_command.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
				local_command.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
				local_command.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
				local_command.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
				local_command.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
				local_command.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
				local_command.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
				local_command.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
				local_command.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
				local_command.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
				local_command.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
				local_command.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
				local_command.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
				local_command.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
				local_command.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
				local_command.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
				local_command.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
				' Nothing maps to DBNull, matching the other three overloads.
				If Not dtLastUpdated.HasValue Then
					local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					' Dates before 1753 are outside SQL datetime's range and fail the insert.
					local_command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				local_command.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				local_command.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

				' The row count is ignored, and no identity is read, because the key came from the
				' caller.
				local_command.ExecuteNonQuery()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			' Do not log thread abort errors.
			Throw
		Catch ex As Exception
			' The caller's connection is left open and unchanged after this exception is thrown.
			Throw New ApplicationException("clsDbShippingService.Insert: Error inserting record to table ""ShippingService"": " & ex.Message, ex)
		End Try

	End Sub

End Class
