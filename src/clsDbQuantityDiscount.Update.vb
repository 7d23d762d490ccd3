' Writes changes to one row of the QuantityDiscount table, chosen by its ID, through five
' overloads of Update. Three take each value as a typed argument and bind a fixed UPDATE
' statement. The other two take an ID plus any number of SqlParameter objects and build the SET
' clause from the parameter names. Each form can open its own connection from
' Settings.RmsConnectionString or run on a caller's open connection; only the fixed form can also
' run inside a caller's transaction. Every overload wraps failures in an ApplicationException that
' keeps the original as its inner exception, except thread aborts, which pass through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbQuantityDiscount

#Region " Update Methods "
	''' <summary>
	''' Updates a record in the QuantityDiscount table.
	''' </summary>
	Friend Shared Sub Update(ByVal strDescription As String, ByVal intHQID As Integer, ByVal intID As Integer, ByVal blnDiscountOddItems As Boolean, ByVal dblQuantity1 As Double, ByVal decPrice1 As Decimal, ByVal decPrice1A As Decimal, ByVal decPrice1B As Decimal, ByVal decPrice1C As Decimal, ByVal dblQuantity2 As Double, ByVal decPrice2 As Decimal, ByVal decPrice2A As Decimal, ByVal decPrice2B As Decimal, ByVal decPrice2C As Decimal, ByVal dblQuantity3 As Double, ByVal decPrice3 As Decimal, ByVal decPrice3A As Decimal, ByVal decPrice3B As Decimal, ByVal decPrice3C As Decimal, ByVal dblQuantity4 As Double, ByVal decPrice4 As Decimal, ByVal decPrice4A As Decimal, ByVal decPrice4B As Decimal, ByVal decPrice4C As Decimal, ByVal intType As Integer, ByVal dblPercentOffPrice1 As Double, ByVal dblPercentOffPrice1A As Double, ByVal dblPercentOffPrice1B As Double, ByVal dblPercentOffPrice1C As Double, ByVal dblPercentOffPrice2 As Double, ByVal dblPercentOffPrice2A As Double, ByVal dblPercentOffPrice2B As Double, ByVal dblPercentOffPrice2C As Double, ByVal dblPercentOffPrice3 As Double, ByVal dblPercentOffPrice3A As Double, ByVal dblPercentOffPrice3B As Double, ByVal dblPercentOffPrice3C As Double, ByVal dblPercentOffPrice4 As Double, ByVal dblPercentOffPrice4A As Double, ByVal dblPercentOffPrice4B As Double, ByVal dblPercentOffPrice4C As Double)
		' The whole body sits in one Try, so connection, command and parameter errors all leave
		' through the same two handlers below.
		Try
			' The statement is a constant with named placeholders, so values never enter the SQL
			' text and travel only as parameters. Every column listed here is overwritten on each
			' call, so a caller that only wants to change one field must still pass the current
			' values of all the others, or use the ParamArray overload.
			Const strSQL As String = "UPDATE [QuantityDiscount] SET " & _
			"[Description] = @Description, [HQID] = @HQID, [DiscountOddItems] = @DiscountOddItems, [Quantity1] = @Quantity1, [Price1] = @Price1, " & _
			"[Price1A] = @Price1A, [Price1B] = @Price1B, [Price1C] = @Price1C, [Quantity2] = @Quantity2, [Price2] = @Price2, [Price2A] = @Price2A, [Price2B] = @Price2B, " & _
			"[Price2C] = @Price2C, [Quantity3] = @Quantity3, [Price3] = @Price3, [Price3A] = @Price3A, [Price3B] = @Price3B, [Price3C] = @Price3C, [Quantity4] = @Quantity4, " & _
			"[Price4] = @Price4, [Price4A] = @Price4A, [Price4B] = @Price4B, [Price4C] = @Price4C, [Type] = @Type, [PercentOffPrice1] = @PercentOffPrice1, " & _
			"[PercentOffPrice1A] = @PercentOffPrice1A, [PercentOffPrice1B] = @PercentOffPrice1B, [PercentOffPrice1C] = @PercentOffPrice1C, [PercentOffPrice2] = @PercentOffPrice2, " & _
			"[PercentOffPrice2A] = @PercentOffPrice2A, [PercentOffPrice2B] = @PercentOffPrice2B, [PercentOffPrice2C] = @PercentOffPrice2C, [PercentOffPrice3] = @PercentOffPrice3, " & _
			"[PercentOffPrice3A] = @PercentOffPrice3A, [PercentOffPrice3B] = @PercentOffPrice3B, [PercentOffPrice3C] = @PercentOffPrice3C, [PercentOffPrice4] = @PercentOffPrice4, " & _
			"[PercentOffPrice4A] = @PercentOffPrice4A, [PercentOffPrice4B] = @PercentOffPrice4B, [PercentOffPrice4C] = @PercentOffPrice4C WHERE [ID] = @ID"

			' Each call opens and disposes its own connection. The Using block disposes it even
			' when a later step throws, so an error does not leave it open.
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSQL, cn)
					' Fifteen seconds is half of SqlCommand's default of 30. A lock wait longer
					' than that surfaces as a timeout SqlException, which the handler below wraps.
					cm.CommandTimeout = 15
					' @ID is added first though it comes last in the SQL. SqlClient binds
					' parameters by name, so the order of these Add calls does not matter, but
					' each name must match a placeholder exactly.
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' NVarChar is given no size, so SqlClient sizes it from the string at run
					' time. A Nothing description is not turned into DBNull: the server then
					' reports @Description as not supplied, and that error arrives as the wrapped
					' ApplicationException.
					cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' Bit receives the Boolean directly: True is stored as 1 and False as 0.
					cm.Parameters.Add("@DiscountOddItems", SqlDbType.Bit).Value = blnDiscountOddItems
					' Quantities are sent as SQL float, which holds a Double without loss; for
					' example, 2.5 is written as 2.5.
					cm.Parameters.Add("@Quantity1", SqlDbType.Float).Value = dblQuantity1
					' Prices use SQL money, which keeps four decimal places and has a range of
					' about plus or minus 922 trillion. A Decimal outside that range makes the
					' command fail.
					cm.Parameters.Add("@Price1", SqlDbType.Money).Value = decPrice1
					cm.Parameters.Add("@Price1A", SqlDbType.Money).Value = decPrice1A
					cm.Parameters.Add("@Price1B", SqlDbType.Money).Value = decPrice1B
					cm.Parameters.Add("@Price1C", SqlDbType.Money).Value = decPrice1C
					cm.Parameters.Add("@Quantity2", SqlDbType.Float).Value = dblQuantity2
					cm.Parameters.Add("@Price2", SqlDbType.Money).Value = decPrice2
					cm.Parameters.Add("@Price2A", SqlDbType.Money).Value = decPrice2A
					cm.Parameters.Add("@Price2B", SqlDbType.Money).Value = decPrice2B
					cm.Parameters.Add("@Price2C", SqlDbType.Money).Value = decPrice2C
					cm.Parameters.Add("@Quantity3", SqlDbType.Float).Value = dblQuantity3
					cm.Parameters.Add("@Price3", SqlDbType.Money).Value = decPrice3
					cm.Parameters.Add("@Price3A", SqlDbType.Money).Value = decPrice3A
					cm.Parameters.Add("@Price3B", SqlDbType.Money).Value = decPrice3B
					cm.Parameters.Add("@Price3C", SqlDbType.Money).Value = decPrice3C
					cm.Parameters.Add("@Quantity4", SqlDbType.Float).Value = dblQuantity4
					cm.Parameters.Add("@Price4", SqlDbType.Money).Value = decPrice4
					cm.Parameters.Add("@Price4A", SqlDbType.Money).Value = decPrice4A
					cm.Parameters.Add("@Price4B", SqlDbType.Money).Value = decPrice4B
					cm.Parameters.Add("@Price4C", SqlDbType.Money).Value = decPrice4C
					' @Type is a plain Integer. This code places no range or meaning on it and
					' writes whatever value the caller passes.
					cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
					' Percent-off values go in as SQL float, like the Double arguments. No check
					' here ties them to the matching Price fields or to @Type; each is written as
					' given.
					cm.Parameters.Add("@PercentOffPrice1", SqlDbType.Float).Value = dblPercentOffPrice1
					cm.Parameters.Add("@PercentOffPrice1A", SqlDbType.Float).Value = dblPercentOffPrice1A
					cm.Parameters.Add("@PercentOffPrice1B", SqlDbType.Float).Value = dblPercentOffPrice1B
					cm.Parameters.Add("@PercentOffPrice1C", SqlDbType.Float).Value = dblPercentOffPrice1C
					cm.Parameters.Add("@PercentOffPrice2", SqlDbType.Float).Value = dblPercentOffPrice2
					cm.Parameters.Add("@PercentOffPrice2A", SqlDbType.Float).Value = dblPercentOffPrice2A
					cm.Parameters.Add("@PercentOffPrice2B", SqlDbType.Float).Value = dblPercentOffPrice2B
					cm.Parameters.Add("@PercentOffPrice2C", SqlDbType.Float).Value = dblPercentOffPrice2C
					cm.Parameters.Add("@PercentOffPrice3", SqlDbType.Float).Value = dblPercentOffPrice3
					cm.Parameters.Add("@PercentOffPrice3A", SqlDbType.Float).Value = dblPercentOffPrice3A
					cm.Parameters.Add("@PercentOffPrice3B", SqlDbType.Float).Value = dblPercentOffPrice3B
					cm.Parameters.Add("@PercentOffPrice3C", SqlDbType.Float).Value = dblPercentOffPrice3C
					cm.Parameters.Add("@PercentOffPrice4", SqlDbType.Float).Value = dblPercentOffPrice4
					cm.Parameters.Add("@PercentOffPrice4A", SqlDbType.Float).Value = dblPercentOffPrice4A
					cm.Parameters.Add("@PercentOffPrice4B", SqlDbType.Float).Value = dblPercentOffPrice4B
					cm.Parameters.Add("@PercentOffPrice4C", SqlDbType.Float).Value = dblPercentOffPrice4C

					' The row count that ExecuteNonQuery returns is dropped. An ID that matches no
					' row therefore changes nothing and raises no error.
					cm.ExecuteNonQuery()
				End Using

				' Close returns the connection to the pool. If ExecuteNonQuery throws, this line
				' is skipped and End Using closes the connection instead.
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, not wrapped, so code watching for
			' ThreadAbortException still sees that type.
			Throw
		Catch ex As Exception
			' Any other failure is wrapped once. The message puts this method's name and the table
			' name before the original text, and the original exception is kept as InnerException
			' with the full SqlException details.
			Throw New ApplicationException("clsDbQuantityDiscount.Update: Error updating record in table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Overloaded method allowing a variable list of params.
	''' </summary>
	''' <param name="intID" type="Integer">
	''' <para>
	''' The ID of the record to update.
	''' </para>
	''' </param>
	''' <param name="aspParams" type="SqlParameter()">
	''' <para>
	''' The array of parameters to populate in the update query.
	''' Each parameter name must match a column name in the table.
	''' Example: clsDbQuantityDiscount.Update(intId, New SqlParameter("@YourColumnName", strValue), New SqlParameter("@AnotherColumnName", intValue))
	''' </para>
	''' </param>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		' Holds one "[Column] = @Column" fragment per supplied parameter, in the order the caller
		' passed them.
		Dim alColumns As New List(Of String)

		Try
			' Build the sql
			For Each sp As SqlParameter In aspParams
				' Every parameter name must begin with '@', because the same name serves both as
				' the SQL placeholder and, without the '@', as the column name. This exception is
				' thrown inside the Try, so the handler below wraps it again and its text appears
				' after the usual prefix.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' For example, a parameter named "@Price1" gives "Price1" after TrimStart,
				' producing "[Price1] = @Price1". The column name comes straight from the
				' parameter name, so it must match a real column of QuantityDiscount. Passing the
				' same name twice sets that column twice in one SET, which SQL Server rejects.
				alColumns.Add("[" & sp.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & sp.ParameterName)
			Next
			' Two parameters "@Description" and "@Type" yield "UPDATE [QuantityDiscount] SET
			' [Description] = @Description, [Type] = @Type WHERE [ID] = @ID". With no parameters
			' the SET list is empty, the statement is not valid SQL, and the call fails through
			' the wrapped exception.
			Dim strSQL As String = "UPDATE [QuantityDiscount] SET " & String.Join(", ", alColumns.ToArray) & " WHERE [ID] = @ID"

			' Update the record
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				' The SQL is built before the connection opens, so a bad parameter name fails
				' without touching the database.
				cn.Open()
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' The row is always located by intID, which is bound here separately from the
					' caller's parameters.
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange puts the caller's own SqlParameter objects into this command, and
					' their types and values come from however the caller built them. A
					' SqlParameter can belong to only one collection at a time, so the same
					' instances cannot be passed to a later call.
					cm.Parameters.AddRange(aspParams)
					cm.ExecuteNonQuery()
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The wrapped message is the same for every overload; the outer exception's stack
			' trace shows which overload failed.
			Throw New ApplicationException("clsDbQuantityDiscount.Update: Error updating record in table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Sub

#Region " Using supplied connection "
	''' <summary>
	''' Updates a record in the QuantityDiscount table.
	''' </summary>
	''' <param name="scConnection">A pre-existing connection.  It will be left open after this function.</param>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal strDescription As String, ByVal intHQID As Integer, ByVal intID As Integer, ByVal blnDiscountOddItems As Boolean, ByVal dblQuantity1 As Double, ByVal decPrice1 As Decimal, ByVal decPrice1A As Decimal, ByVal decPrice1B As Decimal, ByVal decPrice1C As Decimal, ByVal dblQuantity2 As Double, ByVal decPrice2 As Decimal, ByVal decPrice2A As Decimal, ByVal decPrice2B As Decimal, ByVal decPrice2C As Decimal, ByVal dblQuantity3 As Double, ByVal decPrice3 As Decimal, ByVal decPrice3A As Decimal, ByVal decPrice3B As Decimal, ByVal decPrice3C As Decimal, ByVal dblQuantity4 As Double, ByVal decPrice4 As Decimal, ByVal decPrice4A As Decimal, ByVal decPrice4B As Decimal, ByVal decPrice4C As Decimal, ByVal intType As Integer, ByVal dblPercentOffPrice1 As Double, ByVal dblPercentOffPrice1A As Double, ByVal dblPercentOffPrice1B As Double, ByVal dblPercentOffPrice1C As Double, ByVal dblPercentOffPrice2 As Double, ByVal dblPercentOffPrice2A As Double, ByVal dblPercentOffPrice2B As Double, ByVal dblPercentOffPrice2C As Double, ByVal dblPercentOffPrice3 As Double, ByVal dblPercentOffPrice3A As Double, ByVal dblPercentOffPrice3B As Double, ByVal dblPercentOffPrice3C As Double, ByVal dblPercentOffPrice4 As Double, ByVal dblPercentOffPrice4A As Double, ByVal dblPercentOffPrice4B As Double, ByVal dblPercentOffPrice4C As Double)
		' Same statement and bindings as the first overload, but run on the caller's connection,
		' which must already be open because nothing here opens it.
		Try
			Const strSQL As String = "UPDATE [QuantityDiscount] SET " & _
			"[Description] = @Description, [HQID] = @HQID, [DiscountOddItems] = @DiscountOddItems, [Quantity1] = @Quantity1, [Price1] = @Price1, " & _
			"[Price1A] = @Price1A, [Price1B] = @Price1B, [Price1C] = @Price1C, [Quantity2] = @Quantity2, [Price2] = @Price2, [Price2A] = @Price2A, [Price2B] = @Price2B, " & _
			"[Price2C] = @Price2C, [Quantity3] = @Quantity3, [Price3] = @Price3, [Price3A] = @Price3A, [Price3B] = @Price3B, [Price3C] = @Price3C, [Quantity4] = @Quantity4, " & _
			"[Price4] = @Price4, [Price4A] = @Price4A, [Price4B] = @Price4B, [Price4C] = @Price4C, [Type] = @Type, [PercentOffPrice1] = @PercentOffPrice1, " & _
			"[PercentOffPrice1A] = @PercentOffPrice1A, [PercentOffPrice1B] = @PercentOffPrice1B, [PercentOffPrice1C] = @PercentOffPrice1C, [PercentOffPrice2] = @PercentOffPrice2, " & _
			"[PercentOffPrice2A] = @PercentOffPrice2A, [PercentOffPrice2B] = @PercentOffPrice2B, [PercentOffPrice2C] = @PercentOffPrice2C, [PercentOffPrice3] = @PercentOffPrice3, " & _
			"[PercentOffPrice3A] = @PercentOffPrice3A, [PercentOffPrice3B] = @PercentOffPrice3B, [PercentOffPrice3C] = @PercentOffPrice3C, [PercentOffPrice4] = @PercentOffPrice4, " & _
			"[PercentOffPrice4A] = @PercentOffPrice4A, [PercentOffPrice4B] = @PercentOffPrice4B, [PercentOffPrice4C] = @PercentOffPrice4C WHERE [ID] = @ID"

			' Only the command is disposed; the connection is neither opened nor closed, so it
			' stays as the caller left it. If that connection has a pending local transaction,
			' SqlClient refuses a command that does not carry it, and the transaction overload is
			' needed instead.
			Using cm As New SqlCommand(strSQL, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				cm.Parameters.Add("@DiscountOddItems", SqlDbType.Bit).Value = blnDiscountOddItems
				cm.Parameters.Add("@Quantity1", SqlDbType.Float).Value = dblQuantity1
				cm.Parameters.Add("@Price1", SqlDbType.Money).Value = decPrice1
				cm.Parameters.Add("@Price1A", SqlDbType.Money).Value = decPrice1A
				cm.Parameters.Add("@Price1B", SqlDbType.Money).Value = decPrice1B
				cm.Parameters.Add("@Price1C", SqlDbType.Money).Value = decPrice1C
				cm.Parameters.Add("@Quantity2", SqlDbType.Float).Value = dblQuantity2
				cm.Parameters.Add("@Price2", SqlDbType.Money).Value = decPrice2
				cm.Parameters.Add("@Price2A", SqlDbType.Money).Value = decPrice2A
				cm.Parameters.Add("@Price2B", SqlDbType.Money).Value = decPrice2B
				cm.Parameters.Add("@Price2C", SqlDbType.Money).Value = decPrice2C
				cm.Parameters.Add("@Quantity3", SqlDbType.Float).Value = dblQuantity3
				cm.Parameters.Add("@Price3", SqlDbType.Money).Value = decPrice3
				cm.Parameters.Add("@Price3A", SqlDbType.Money).Value = decPrice3A
				cm.Parameters.Add("@Price3B", SqlDbType.Money).Value = decPrice3B
				cm.Parameters.Add("@Price3C", SqlDbType.Money).Value = decPrice3C
				cm.Parameters.Add("@Quantity4", SqlDbType.Float).Value = dblQuantity4
				cm.Parameters.Add("@Price4", SqlDbType.Money).Value = decPrice4
				cm.Parameters.Add("@Price4A", SqlDbType.Money).Value = decPrice4A
				cm.Parameters.Add("@Price4B", SqlDbType.Money).Value = decPrice4B
				cm.Parameters.Add("@Price4C", SqlDbType.Money).Value = decPrice4C
				cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
				cm.Parameters.Add("@PercentOffPrice1", SqlDbType.Float).Value = dblPercentOffPrice1
				cm.Parameters.Add("@PercentOffPrice1A", SqlDbType.Float).Value = dblPercentOffPrice1A
				cm.Parameters.Add("@PercentOffPrice1B", SqlDbType.Float).Value = dblPercentOffPrice1B
				cm.Parameters.Add("@PercentOffPrice1C", SqlDbType.Float).Value = dblPercentOffPrice1C
				cm.Parameters.Add("@PercentOffPrice2", SqlDbType.Float).Value = dblPercentOffPrice2
				cm.Parameters.Add("@PercentOffPrice2A", SqlDbType.Float).Value = dblPercentOffPrice2A
				cm.Parameters.Add("@PercentOffPrice2B", SqlDbType.Float).Value = dblPercentOffPrice2B
				cm.Parameters.Add("@PercentOffPrice2C", SqlDbType.Float).Value = dblPercentOffPrice2C
				cm.Parameters.Add("@PercentOffPrice3", SqlDbType.Float).Value = dblPercentOffPrice3
				cm.Parameters.Add("@PercentOffPrice3A", SqlDbType.Float).Value = dblPercentOffPrice3A
				cm.Parameters.Add("@PercentOffPrice3B", SqlDbType.Float).Value = dblPercentOffPrice3B
				cm.Parameters.Add("@PercentOffPrice3C", SqlDbType.Float).Value = dblPercentOffPrice3C
				cm.Parameters.Add("@PercentOffPrice4", SqlDbType.Float).Value = dblPercentOffPrice4
				cm.Parameters.Add("@PercentOffPrice4A", SqlDbType.Float).Value = dblPercentOffPrice4A
				cm.Parameters.Add("@PercentOffPrice4B", SqlDbType.Float).Value = dblPercentOffPrice4B
				cm.Parameters.Add("@PercentOffPrice4C", SqlDbType.Float).Value = dblPercentOffPrice4C

				' On a closed connection this call throws InvalidOperationException, which reaches
				' the caller wrapped in ApplicationException.
				cm.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The handler does not close the caller's connection; that stays the caller's job on
			' both success and failure.
			Throw New ApplicationException("clsDbQuantityDiscount.Update: Error updating record in table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Overloaded method allowing a variable list of params.
	''' </summary>
	''' <param name="scConnection">A pre-existing connection.  It will be left open after this function.</param>
	''' <param name="intID" type="Integer">
	''' <para>
	''' The ID of the record to update.
	''' </para>
	''' </param>
	''' <param name="aspParams" type="SqlParameter()">
	''' <para>
	''' The array of parameters to populate in the update query.
	''' Each parameter name must match a column name in the table.
	''' Example: clsDbQuantityDiscount.Update(scConnection, intId, New SqlParameter("@YourColumnName", strValue), New SqlParameter("@AnotherColumnName", intValue))
	''' </para>
	''' </param>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		' Builds the SQL the same way as the connection-opening ParamArray overload, then runs it
		' on the caller's already open connection.
		Dim alColumns As New List(Of String)

		Try
			' Build the sql
			For Each sp As SqlParameter In aspParams
				' The '@' check still runs before any database work, so a bad name fails before
				' anything is sent on the caller's connection.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				alColumns.Add("[" & sp.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & sp.ParameterName)
			Next
			Dim strSQL As String = "UPDATE [QuantityDiscount] SET " & String.Join(", ", alColumns.ToArray) & " WHERE [ID] = @ID"

			' Update the record
			Using cm As New SqlCommand(strSQL, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.AddRange(aspParams)
				' No transaction is attached to this command. On a connection with a pending
				' SqlTransaction this call fails, because only the fixed-column form has a
				' transaction overload.
				cm.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' As in the other supplied-connection overload, the connection is left open after the
			' error is wrapped.
			Throw New ApplicationException("clsDbQuantityDiscount.Update: Error updating record in table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Sub
#End Region

#Region " Using supplied connection and transaction "
	''' <summary>
	''' Updates a record in the QuantityDiscount table.
	''' </summary>
	''' <param name="scConnection">A pre-existing connection.  It will be left open after this function.</param>
	''' <param name="stTransaction">A valid transaction.</param>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strDescription As String, ByVal intHQID As Integer, ByVal intID As Integer, ByVal blnDiscountOddItems As Boolean, ByVal dblQuantity1 As Double, ByVal decPrice1 As Decimal, ByVal decPrice1A As Decimal, ByVal decPrice1B As Decimal, ByVal decPrice1C As Decimal, ByVal dblQuantity2 As Double, ByVal decPrice2 As Decimal, ByVal decPrice2A As Decimal, ByVal decPrice2B As Decimal, ByVal decPrice2C As Decimal, ByVal dblQuantity3 As Double, ByVal decPrice3 As Decimal, ByVal decPrice3A As Decimal, ByVal decPrice3B As Decimal, ByVal decPrice3C As Decimal, ByVal dblQuantity4 As Double, ByVal decPrice4 As Decimal, ByVal decPrice4A As Decimal, ByVal decPrice4B As Decimal, ByVal decPrice4C As Decimal, ByVal intType As Integer, ByVal dblPercentOffPrice1 As Double, ByVal dblPercentOffPrice1A As Double, ByVal dblPercentOffPrice1B As Double, ByVal dblPercentOffPrice1C As Double, ByVal dblPercentOffPrice2 As Double, ByVal dblPercentOffPrice2A As Double, ByVal dblPercentOffPrice2B As Double, ByVal dblPercentOffPrice2C As Double, ByVal dblPercentOffPrice3 As Double, ByVal dblPercentOffPrice3A As Double, ByVal dblPercentOffPrice3B As Double, ByVal dblPercentOffPrice3C As Double, ByVal dblPercentOffPrice4 As Double, ByVal dblPercentOffPrice4A As Double, ByVal dblPercentOffPrice4B As Double, ByVal dblPercentOffPrice4C As Double)
		' Same statement and bindings as the first overload. The update runs inside the caller's
		' transaction and is neither committed nor rolled back here.
		Try
			Const strSQL As String = "UPDATE [QuantityDiscount] SET " & _
			"[Description] = @Description, [HQID] = @HQID, [DiscountOddItems] = @DiscountOddItems, [Quantity1] = @Quantity1, [Price1] = @Price1, " & _
			"[Price1A] = @Price1A, [Price1B] = @Price1B, [Price1C] = @Price1C, [Quantity2] = @Quantity2, [Price2] = @Price2, [Price2A] = @Price2A, [Price2B] = @Price2B, " & _
			"[Price2C] = @Price2C, [Quantity3] = @Quantity3, [Price3] = @Price3, [Price3A] = @Price3A, [Price3B] = @Price3B, [Price3C] = @Price3C, [Quantity4] = @Quantity4, " & _
			"[Price4] = @Price4, [Price4A] = @Price4A, [Price4B] = @Price4B, [Price4C] = @Price4C, [Type] = @Type, [PercentOffPrice1] = @PercentOffPrice1, " & _
			"[PercentOffPrice1A] = @PercentOffPrice1A, [PercentOffPrice1B] = @PercentOffPrice1B, [PercentOffPrice1C] = @PercentOffPrice1C, [PercentOffPrice2] = @PercentOffPrice2, " & _
			"[PercentOffPrice2A] = @PercentOffPrice2A, [PercentOffPrice2B] = @PercentOffPrice2B, [PercentOffPrice2C] = @PercentOffPrice2C, [PercentOffPrice3] = @PercentOffPrice3, " & _
			"[PercentOffPrice3A] = @PercentOffPrice3A, [PercentOffPrice3B] = @PercentOffPrice3B, [PercentOffPrice3C] = @PercentOffPrice3C, [PercentOffPrice4] = @PercentOffPrice4, " & _
			"[PercentOffPrice4A] = @PercentOffPrice4A, [PercentOffPrice4B] = @PercentOffPrice4B, [PercentOffPrice4C] = @PercentOffPrice4C WHERE [ID] = @ID"

			' Passing stTransaction ties the command to that transaction, which must have been
			' begun on scConnection or SqlClient rejects the command when it executes. The updated
			' row stays uncommitted, and normally locked, until the caller commits or rolls back.
			Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
				cm.CommandTimeout = 15
				' @ID only selects the row; none of the fixed-column overloads writes to the ID
				' column.
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				cm.Parameters.Add("@DiscountOddItems", SqlDbType.Bit).Value = blnDiscountOddItems
				cm.Parameters.Add("@Quantity1", SqlDbType.Float).Value = dblQuantity1
				cm.Parameters.Add("@Price1", SqlDbType.Money).Value = decPrice1
				cm.Parameters.Add("@Price1A", SqlDbType.Money).Value = decPrice1A
				cm.Parameters.Add("@Price1B", SqlDbType.Money).Value = decPrice1B
				cm.Parameters.Add("@Price1C", SqlDbType.Money).Value = decPrice1C
				cm.Parameters.Add("@Quantity2", SqlDbType.Float).Value = dblQuantity2
				cm.Parameters.Add("@Price2", SqlDbType.Money).Value = decPrice2
				cm.Parameters.Add("@Price2A", SqlDbType.Money).Value = decPrice2A
				cm.Parameters.Add("@Price2B", SqlDbType.Money).Value = decPrice2B
				cm.Parameters.Add("@Price2C", SqlDbType.Money).Value = decPrice2C
				cm.Parameters.Add("@Quantity3", SqlDbType.Float).Value = dblQuantity3
				cm.Parameters.Add("@Price3", SqlDbType.Money).Value = decPrice3
				cm.Parameters.Add("@Price3A", SqlDbType.Money).Value = decPrice3A
				cm.Parameters.Add("@Price3B", SqlDbType.Money).Value = decPrice3B
				cm.Parameters.Add("@Price3C", SqlDbType.Money).Value = decPrice3C
				cm.Parameters.Add("@Quantity4", SqlDbType.Float).Value = dblQuantity4
				cm.Parameters.Add("@Price4", SqlDbType.Money).Value = decPrice4
				cm.Parameters.Add("@Price4A", SqlDbType.Money).Value = decPrice4A
				cm.Parameters.Add("@Price4B", SqlDbType.Money).Value = decPrice4B
				cm.Parameters.Add("@Price4C", SqlDbType.Money).Value = decPrice4C
				cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
				cm.Parameters.Add("@PercentOffPrice1", SqlDbType.Float).Value = dblPercentOffPrice1
				cm.Parameters.Add("@PercentOffPrice1A", SqlDbType.Float).Value = dblPercentOffPrice1A
				cm.Parameters.Add("@PercentOffPrice1B", SqlDbType.Float).Value = dblPercentOffPrice1B
				cm.Parameters.Add("@PercentOffPrice1C", SqlDbType.Float).Value = dblPercentOffPrice1C
				cm.Parameters.Add("@PercentOffPrice2", SqlDbType.Float).Value = dblPercentOffPrice2
				cm.Parameters.Add("@PercentOffPrice2A", SqlDbType.Float).Value = dblPercentOffPrice2A
				cm.Parameters.Add("@PercentOffPrice2B", SqlDbType.Float).Value = dblPercentOffPrice2B
				cm.Parameters.Add("@PercentOffPrice2C", SqlDbType.Float).Value = dblPercentOffPrice2C
				cm.Parameters.Add("@PercentOffPrice3", SqlDbType.Float).Value = dblPercentOffPrice3
				cm.Parameters.Add("@PercentOffPrice3A", SqlDbType.Float).Value = dblPercentOffPrice3A
				cm.Parameters.Add("@PercentOffPrice3B", SqlDbType.Float).Value = dblPercentOffPrice3B
				cm.Parameters.Add("@PercentOffPrice3C", SqlDbType.Float).Value = dblPercentOffPrice3C
				cm.Parameters.Add("@PercentOffPrice4", SqlDbType.Float).Value = dblPercentOffPrice4
				cm.Parameters.Add("@PercentOffPrice4A", SqlDbType.Float).Value = dblPercentOffPrice4A
				cm.Parameters.Add("@PercentOffPrice4B", SqlDbType.Float).Value = dblPercentOffPrice4B
				cm.Parameters.Add("@PercentOffPrice4C", SqlDbType.Float).Value = dblPercentOffPrice4C

				' A failure here does not roll back stTransaction. The caller receives the wrapped
				' exception and decides what to do with the transaction.
				cm.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			' Aborts pass through unwrapped, leaving the transaction to the caller's cleanup code.
			Throw
		Catch ex As Exception
			' Depending on the error, SQL Server may already have ended the transaction, so a
			' caller's later Commit or Rollback should allow for that.
			Throw New ApplicationException("clsDbQuantityDiscount.Update: Error updating record in table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Sub

#End Region

#End Region

End Class
