' Writes rows of the ShippingService table through parameterized SQL commands: two inserts and two
' updates. Both inserts run on a connection and transaction that the caller supplies and has
' opened. One lets the database assign the key and reads it back with SELECT @@Identity on that
' same connection; the other writes a key chosen by the caller. Both updates open their own
' connection from Settings.RmsConnectionString: one overwrites every column of the row, the other
' sets only the columns named by the SqlParameter objects passed in. Every method rethrows thread
' aborts unchanged and wraps any other failure in an ApplicationException that keeps the original
' as its inner exception.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingService

#Region " Methods "

	''' <summary>
	''' Insert record in table "ShippingService".
	''' Returns ID value.
	''' </summary>
	Friend Shared Function Insert( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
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
		Try
			Dim strSQL As String
			' The column list and the VALUES list must keep the same count and order, so a column
			' added to one needs its placeholder in the other and a matching parameter below. ID
			' is left out so the database assigns it.
			strSQL = "INSERT INTO [ShippingService] (" _
			 & "[CarrierID], " _
			 & "[Name], " _
			 & "[ChargeByWeight], " _
			 & "[Interpolate], " _
			 & "[Value1], " _
			 & "[Charge1], " _
			 & "[Value2], " _
			 & "[Charge2], " _
			 & "[Value3], " _
			 & "[Charge3], " _
			 & "[Value4], " _
			 & "[Charge4], " _
			 & "[Value5], " _
			 & "[Charge5], " _
			 & "[Value6], " _
			 & "[Charge6], " _
			 & "[Value7], " _
			 & "[Charge7], " _
			 & "[Value8], " _
			 & "[Charge8], " _
			 & "[Value9], " _
			 & "[Charge9], " _
			 & "[Value10], " _
			 & "[Charge10], " _
			 & "[Value11], " _
			 & "[Charge11], " _
			 & "[Value12], " _
			 & "[Charge12], " _
			 & "[Value13], " _
			 & "[Charge13], " _
			 & "[Value14], " _
			 & "[Charge14], " _
			 & "[Value15], " _
			 & "[Charge15], " _
			 & "[LastUpdated], " _
			 & "[HQID], " _
			 & "[Code]" _
			 & ") VALUES (" _
			 & "@CarrierID, " _
			 & "@Name, " _
			 & "@ChargeByWeight, " _
			 & "@Interpolate, " _
			 & "@Value1, " _
			 & "@Charge1, " _
			 & "@Value2, " _
			 & "@Charge2, " _
			 & "@Value3, " _
			 & "@Charge3, " _
			 & "@Value4, " _
			 & "@Charge4, " _
			 & "@Value5, " _
			 & "@Charge5, " _
			 & "@Value6, " _
			 & "@Charge6, " _
			 & "@Value7, " _
			 & "@Charge7, " _
			 & "@Value8, " _
			 & "@Charge8, " _
			 & "@Value9, " _
			 & "@Charge9, " _
			 & "@Value10, " _
			 & "@Charge10, " _
			 & "@Value11, " _
			 & "@Charge11, " _
			 & "@Value12, " _
			 & "@Charge12, " _
			 & "@Value13, " _
			 & "@Charge13, " _
			 & "@Value14, " _
			 & "@Charge14, " _
			 & "@Value15, " _
			 & "@Charge15, " _
			 & "@LastUpdated, " _
			 & "@HQID, " _
			 & "@Code" _
			 & ")"
			' The connection must already be open. If it has a pending transaction, stTransaction
			' must be that transaction, because SqlClient refuses to run a command that is not
			' enlisted in the connection's open transaction.
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				' Fifteen seconds, half of the SqlCommand default of 30. A statement that runs
				' longer fails and is reported through the wrapping catch below.
				scCmd.CommandTimeout = 15
				scCmd.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				' No size is given for NVarChar, so SqlClient infers it from the length of the
				' string sent.
				scCmd.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				scCmd.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
				scCmd.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
				scCmd.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
				' The Money type keeps only four decimal places, so a charge with more places does
				' not reach the column exactly as passed.
				scCmd.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
				scCmd.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
				scCmd.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
				scCmd.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
				scCmd.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
				scCmd.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
				scCmd.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
				scCmd.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
				scCmd.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
				scCmd.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
				scCmd.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
				scCmd.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
				scCmd.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
				scCmd.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
				scCmd.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
				scCmd.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
				scCmd.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
				scCmd.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
				scCmd.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
				scCmd.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
				scCmd.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
				scCmd.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
				scCmd.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
				scCmd.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
				scCmd.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
				scCmd.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
				scCmd.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
				scCmd.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
				scCmd.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
				' A Nullable Date that is Nothing boxes to a plain null rather than DBNull.Value.
				' ADO.NET needs DBNull.Value to send SQL NULL, so this branch lets LastUpdated be
				' stored as NULL.
				If dtLastUpdated Is Nothing Then
					scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				' The affected-row count is discarded. A failed insert throws here, so the
				' identity query below runs only after a successful insert.
				scCmd.ExecuteNonQuery()
			End Using
			' @@Identity is scoped to the session, so it must run on the same connection and
			' transaction as the insert and only after it. For example, if the insert just
			' generated key 42, ExecuteScalar returns 42 as a numeric object and CInt turns it
			' into the Integer result.
			Using scCmd As New SqlCommand( _
			  "SELECT @@Identity", scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Return CInt(scCmd.ExecuteScalar())
			End Using
		Catch exAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException is rethrown as-is so that the general catch below does not
			' wrap it in an ApplicationException.
			Throw
		Catch ex As Exception
			' Produces a message of the form clsDbShippingService.Insert: Error inserting record
			' to table "ShippingService": followed by the original message. The original exception
			' stays available as InnerException for its type and stack.
			Throw New ApplicationException( _
			  "clsDbShippingService.Insert: Error inserting record to table """ _
			  & "ShippingService" & """: " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Insert record in table "ShippingService".
	''' ID value is specified by caller.
	''' </summary>
	Friend Shared Sub Insert( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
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
	  Try
	   Dim strSQL As String
	   ' [ID] heads the column list here because the caller chooses the key. Nothing is read back,
	   ' since the caller already knows it.
	   strSQL = "INSERT INTO [ShippingService] (" _
	    & "[ID], " _
	    & "[CarrierID], " _
	    & "[Name], " _
	    & "[ChargeByWeight], " _
	    & "[Interpolate], " _
	    & "[Value1], " _
	    & "[Charge1], " _
	    & "[Value2], " _
	    & "[Charge2], " _
	    & "[Value3], " _
	    & "[Charge3], " _
	    & "[Value4], " _
	    & "[Charge4], " _
	    & "[Value5], " _
	    & "[Charge5], " _
	    & "[Value6], " _
	    & "[Charge6], " _
	    & "[Value7], " _
	    & "[Charge7], " _
	    & "[Value8], " _
	    & "[Charge8], " _
	    & "[Value9], " _
	    & "[Charge9], " _
	    & "[Value10], " _
	    & "[Charge10], " _
	    & "[Value11], " _
	    & "[Charge11], " _
	    & "[Value12], " _
	    & "[Charge12], " _
	    & "[Value13], " _
	    & "[Charge13], " _
	    & "[Value14], " _
	    & "[Charge14], " _
	    & "[Value15], " _
	    & "[Charge15], " _
	    & "[LastUpdated], " _
	    & "[HQID], " _
	    & "[Code]" _
	    & ") VALUES (" _
	    & "@ID, " _
	    & "@CarrierID, " _
	    & "@Name, " _
	    & "@ChargeByWeight, " _
	    & "@Interpolate, " _
	    & "@Value1, " _
	    & "@Charge1, " _
	    & "@Value2, " _
	    & "@Charge2, " _
	    & "@Value3, " _
	    & "@Charge3, " _
	    & "@Value4, " _
	    & "@Charge4, " _
	    & "@Value5, " _
	    & "@Charge5, " _
	    & "@Value6, " _
	    & "@Charge6, " _
	    & "@Value7, " _
	    & "@Charge7, " _
	    & "@Value8, " _
	    & "@Charge8, " _
	    & "@Value9, " _
	    & "@Charge9, " _
	    & "@Value10, " _
	    & "@Charge10, " _
	    & "@Value11, " _
	    & "@Charge11, " _
	    & "@Value12, " _
	    & "@Charge12, " _
	    & "@Value13, " _
	    & "@Charge13, " _
	    & "@Value14, " _
	    & "@Charge14, " _
	    & "@Value15, " _
	    & "@Charge15, " _
	    & "@LastUpdated, " _
	    & "@HQID, " _
	    & "@Code" _
	    & ")"
	   ' Same rules as the other overload: the connection must be open and enlisted in
	   ' stTransaction when that connection has a transaction pending.
	   Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
	    scCmd.CommandTimeout = 15
	    ' The key is bound exactly as given. A value that clashes with an existing row is reported
	    ' by the server and arrives wrapped by the catch below.
	    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
	    scCmd.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
	    scCmd.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
	    scCmd.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
	    scCmd.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
	    scCmd.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
	    scCmd.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
	    scCmd.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
	    scCmd.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
	    scCmd.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
	    scCmd.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
	    scCmd.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
	    scCmd.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
	    scCmd.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
	    scCmd.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
	    scCmd.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
	    scCmd.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
	    scCmd.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
	    scCmd.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
	    scCmd.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
	    scCmd.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
	    scCmd.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
	    scCmd.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
	    scCmd.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
	    scCmd.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
	    scCmd.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
	    scCmd.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
	    scCmd.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
	    scCmd.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
	    scCmd.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
	    scCmd.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
	    scCmd.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
	    scCmd.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
	    scCmd.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
	    scCmd.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
	    If dtLastUpdated Is Nothing Then
	     scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
	    Else
	     scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
	    End If
	    scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
	    scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
	    scCmd.ExecuteNonQuery()
	   End Using
	  Catch exAbort As System.Threading.ThreadAbortException
	   Throw
	  Catch ex As Exception
	   ' The message text is identical to the identity-returning overload's; the inner exception
	   ' carries the original server or client error.
	   Throw New ApplicationException( _
	     "clsDbShippingService.Insert: Error inserting record to table """ _
	     & "ShippingService" & """: " & ex.Message, ex)
	  End Try
	 End Sub

	''' <summary>
	''' Update record in table "ShippingService".
	''' </summary>
	 Friend Shared Sub Update( _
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
	  Try
	   Dim strSQL As String
	   ' Every column except ID is assigned, so the whole row is overwritten. Callers must pass
	   ' the current values of any columns they don't mean to change; a zero or Nothing would
	   ' replace them.
	   strSQL = "UPDATE [ShippingService] SET " _
	    & "[CarrierID] = @CarrierID, " _
	    & "[Name] = @Name, " _
	    & "[ChargeByWeight] = @ChargeByWeight, " _
	    & "[Interpolate] = @Interpolate, " _
	    & "[Value1] = @Value1, " _
	    & "[Charge1] = @Charge1, " _
	    & "[Value2] = @Value2, " _
	    & "[Charge2] = @Charge2, " _
	    & "[Value3] = @Value3, " _
	    & "[Charge3] = @Charge3, " _
	    & "[Value4] = @Value4, " _
	    & "[Charge4] = @Charge4, " _
	    & "[Value5] = @Value5, " _
	    & "[Charge5] = @Charge5, " _
	    & "[Value6] = @Value6, " _
	    & "[Charge6] = @Charge6, " _
	    & "[Value7] = @Value7, " _
	    & "[Charge7] = @Charge7, " _
	    & "[Value8] = @Value8, " _
	    & "[Charge8] = @Charge8, " _
	    & "[Value9] = @Value9, " _
	    & "[Charge9] = @Charge9, " _
	    & "[Value10] = @Value10, " _
	    & "[Charge10] = @Charge10, " _
	    & "[Value11] = @Value11, " _
	    & "[Charge11] = @Charge11, " _
	    & "[Value12] = @Value12, " _
	    & "[Charge12] = @Charge12, " _
	    & "[Value13] = @Value13, " _
	    & "[Charge13] = @Charge13, " _
	    & "[Value14] = @Value14, " _
	    & "[Charge14] = @Charge14, " _
	    & "[Value15] = @Value15, " _
	    & "[Charge15] = @Charge15, " _
	    & "[LastUpdated] = @LastUpdated, " _
	    & "[HQID] = @HQID, " _
	    & "[Code] = @Code " _
	    & "WHERE [ID] = @ID"
	   ' Opens its own connection instead of taking the caller's, so this update belongs to no
	   ' transaction the caller holds. It commits on its own and is not undone by that caller's
	   ' rollback. The Using blocks close and dispose the connection and command even when
	   ' ExecuteNonQuery throws.
	   Using scCn As New SqlConnection(Settings.RmsConnectionString)
	    scCn.Open()
	    Using scCmd As New SqlCommand(strSQL, scCn)
	     scCmd.CommandTimeout = 15
	     ' @ID appears only in the WHERE clause, so the key itself is never changed by this
	     ' method.
	     scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
	     scCmd.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
	     scCmd.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
	     scCmd.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
	     scCmd.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
	     scCmd.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
	     scCmd.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
	     scCmd.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
	     scCmd.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
	     scCmd.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
	     scCmd.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
	     scCmd.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
	     scCmd.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
	     scCmd.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
	     scCmd.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
	     scCmd.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
	     scCmd.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
	     scCmd.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
	     scCmd.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
	     scCmd.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
	     scCmd.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
	     scCmd.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
	     scCmd.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
	     scCmd.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
	     scCmd.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
	     scCmd.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
	     scCmd.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
	     scCmd.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
	     scCmd.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
	     scCmd.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
	     scCmd.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
	     scCmd.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
	     scCmd.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
	     scCmd.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
	     scCmd.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
	     If dtLastUpdated Is Nothing Then
	      scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
	     Else
	      scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
	     End If
	     scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
	     scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
	     ' The row count is ignored: an ID that matches no row updates nothing and raises no
	     ' error.
	     scCmd.ExecuteNonQuery()
	    End Using
	    scCn.Close()
	   End Using
	  Catch exAbort As System.Threading.ThreadAbortException
	   Throw
	  Catch ex As Exception
	   ' The message starts with clsDbShippingService.Update, the same text the parameter-array
	   ' overload uses.
	   Throw New ApplicationException( _
	     "clsDbShippingService.Update: Error updating record in table """ _
	     & "ShippingService" & """: " & ex.Message, ex)
	  End Try
 End Sub

	''' <summary>
	''' Update record in table "ShippingService", as specified by SqlParameter array.
	''' All parameter names must match column names. Parameter name must have leading "@".
	''' </summary>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		' Holds one SET fragment per parameter, joined with commas below.
		Dim asValues As New List(Of String)
		Try
			Dim strSQL As String
			' Each parameter name doubles as its column name. For example, parameters @Name and
			' @Code give the fragments [Name] = @Name and [Code] = @Code.
			For Each spParam As SqlParameter In aspParams
				' This check runs inside the Try, so its ApplicationException is caught below and
				' rewrapped. The final message reads clsDbShippingService.Update: Error updating
				' record in table "ShippingService": Parameter name missing leading '@'.
				' Parameter: Name for a parameter named Name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' TrimStart removes every leading @ from the column part, while the placeholder
				' keeps the name exactly as given. The column is wrapped in brackets.
				asValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			' With @Name and @Code this builds UPDATE [ShippingService] SET [Name] = @Name, [Code]
			' = @Code WHERE [ID] = @ID. With no parameters the SET list is empty, the server
			' rejects the statement, and the error surfaces through the wrapping catch.
			strSQL = "UPDATE [ShippingService] SET " & String.Join(", ", asValues.ToArray()) & " WHERE [ID] = @ID"
			' As in the full update, this runs on a fresh connection outside any caller
			' transaction and commits independently.
			Using scCn As New SqlConnection(Settings.RmsConnectionString)
				scCn.Open()
				Using scCmd As New SqlCommand(strSQL, scCn)
					scCmd.CommandTimeout = 15
					' The key parameter is added before the caller's parameters; the names in
					' aspParams are not checked against @ID.
					scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange attaches the caller's own SqlParameter objects rather than copies.
					' SqlParameterCollection refuses an object that another command's collection
					' already holds, so parameters passed here must not be attached to another
					' command elsewhere.
					scCmd.Parameters.AddRange(aspParams)
					scCmd.ExecuteNonQuery()
				End Using
				scCn.Close()
			End Using
		Catch exAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Covers connection, build and execution failures alike, including the missing-@ check
			' above; the inner exception keeps the original cause.
			Throw New ApplicationException( _
			  "clsDbShippingService.Update: Error updating record in table """ _
			  & "ShippingService" & """: " & ex.Message, ex)
		End Try
	End Sub
	
#End Region

End Class
