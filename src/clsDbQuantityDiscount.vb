' Writes one row to the QuantityDiscount table through three Insert overloads that send nearly the
' same parameterized INSERT with ADO.NET SqlClient. That INSERT has forty columns, or forty-one
' when ID is supplied. Two overloads let the server assign the row key, read it back with SELECT
' @@Identity on the same connection and return it as an Integer. The Sub variant takes the ID from
' the caller and returns nothing. The first two overloads open and dispose their own connection
' from Settings.RmsConnectionString, while the third runs on a connection the caller owns and
' leaves it open. No state is shared between calls, and every failure except a thread abort
' reaches the caller as an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbQuantityDiscount
#Region "Insert"
	''' <summary>
	''' Inserts a row with a server-assigned key and returns that key. Each of the four tiers
	''' carries one quantity, four Money prices and four Float percentages. Every argument maps onto
	''' the column of the same name without its type prefix, so adding a column means changing the
	''' column list, the VALUES list, the parameter Add calls and this signature together.
	''' </summary>
	Friend Shared Function Insert( _
		ByVal strDescription As String, _
		ByVal intHQID As Integer, _
		ByVal blnDiscountOddItems As Boolean, _
		ByVal dblQuantity1 As Double, _
		ByVal decPrice1 As Decimal, _
		ByVal decPrice1A As Decimal, _
		ByVal decPrice1B As Decimal, _
		ByVal decPrice1C As Decimal, _
		ByVal dblQuantity2 As Double, _
		ByVal decPrice2 As Decimal, _
		ByVal decPrice2A As Decimal, _
		ByVal decPrice2B As Decimal, _
		ByVal decPrice2C As Decimal, _
		ByVal dblQuantity3 As Double, _
		ByVal decPrice3 As Decimal, _
		ByVal decPrice3A As Decimal, _
		ByVal decPrice3B As Decimal, _
		ByVal decPrice3C As Decimal, _
		ByVal dblQuantity4 As Double, _
		ByVal decPrice4 As Decimal, _
		ByVal decPrice4A As Decimal, _
		ByVal decPrice4B As Decimal, _
		ByVal decPrice4C As Decimal, _
		ByVal intType As Integer, _
		ByVal dblPercentOffPrice1 As Double, _
		ByVal dblPercentOffPrice1A As Double, _
		ByVal dblPercentOffPrice1B As Double, _
		ByVal dblPercentOffPrice1C As Double, _
		ByVal dblPercentOffPrice2 As Double, _
		ByVal dblPercentOffPrice2A As Double, _
		ByVal dblPercentOffPrice2B As Double, _
		ByVal dblPercentOffPrice2C As Double, _
		ByVal dblPercentOffPrice3 As Double, _
		ByVal dblPercentOffPrice3A As Double, _
		ByVal dblPercentOffPrice3B As Double, _
		ByVal dblPercentOffPrice3C As Double, _
		ByVal dblPercentOffPrice4 As Double, _
		ByVal dblPercentOffPrice4A As Double, _
		ByVal dblPercentOffPrice4B As Double, _
		ByVal dblPercentOffPrice4C As Double _
	) As Integer
		' Used only to build the error text below, which reads like clsDbQuantityDiscount.Insert:
		' Error inserting record to table "QuantityDiscount": followed by the inner exception's
		' message.
		Const THIS_PROC As String = "Insert"

		Try
			' Values travel only as named parameters, so description text arrives as data.
			' SqlClient binds @names by name, so the order of the Add calls below need not follow
			' this list, but each @name here needs a matching Add or the server reports a
			' parameter that was not supplied.
			Const SQL As String = "INSERT INTO [QuantityDiscount] ([Description], [HQID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C]) VALUES (@Description, @HQID, @DiscountOddItems, @Quantity1, @Price1, @Price1A, @Price1B, @Price1C, @Quantity2, @Price2, @Price2A, @Price2B, @Price2C, @Quantity3, @Price3, @Price3A, @Price3B, @Price3C, @Quantity4, @Price4, @Price4A, @Price4B, @Price4C, @Type, @PercentOffPrice1, @PercentOffPrice1A, @PercentOffPrice1B, @PercentOffPrice1C, @PercentOffPrice2, @PercentOffPrice2A, @PercentOffPrice2B, @PercentOffPrice2C, @PercentOffPrice3, @PercentOffPrice3A, @PercentOffPrice3B, @PercentOffPrice3C, @PercentOffPrice4, @PercentOffPrice4A, @PercentOffPrice4B, @PercentOffPrice4C)"

			' The connection is created per call and disposed by Using even when the insert
			' throws.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				' Opened once so the INSERT and the identity query below run in the same session;
				' @@Identity is tracked per session, so a second connection would not see this
				' insert's key.
				cn.Open()

				' Disposed at End Using before the identity query is created, so only one command
				' uses the connection at a time.
				Using cm As New SqlClient.SqlCommand(SQL, cn)
					' Fifteen seconds instead of the SqlClient default of thirty; a statement
					' still running after that is cancelled with a SqlException that the handler
					' below wraps.
					cm.CommandTimeout = 15

					' NVarChar without a size takes its length from the value. A Nothing
					' description leaves the parameter value null, which SqlClient treats as not
					' supplied rather than as NULL, so the INSERT then fails.
					cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' Bit stores True as 1 and False as 0.
					cm.Parameters.Add("@DiscountOddItems", SqlDbType.Bit).Value = blnDiscountOddItems
					' Float is SQL Server's eight-byte float, the same width as Double, so
					' quantities and percentages keep the precision of the arguments.
					cm.Parameters.Add("@Quantity1", SqlDbType.Float).Value = dblQuantity1
					' Money has four decimal places and a far smaller range than Decimal, so a
					' price outside that range fails at execution and surfaces as the wrapped
					' error.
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
					' Sent exactly as passed; nothing here checks which Type values are
					' meaningful.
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

					' The affected-row count is ignored; a constraint or conversion error raises a
					' SqlException rather than returning zero.
					cm.ExecuteNonQuery()
				End Using

				' Runs on the still-open cn after the first command is disposed; disposing a
				' command leaves its connection open, so the session and its identity value
				' survive.
				Using cm As New SqlClient.SqlCommand("SELECT @@Identity", cn)
					cm.CommandTimeout = 15

					' Assigning to the function name sets the return value. ExecuteScalar yields
					' the identity as a numeric value that CInt narrows to Integer; a NULL result
					' makes the conversion throw, and the caller gets the wrapped error with no
					' key.
					Insert = CInt(cm.ExecuteScalar)
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Caught ahead of the general handler so a thread abort propagates as itself, with
			' Throw keeping its stack trace, instead of being wrapped as a database error.
			Throw
		Catch ex As Exception
			' Every other failure, from opening the connection through reading the identity,
			' becomes an ApplicationException naming this class and method, with the original kept
			' as InnerException for callers that need the SqlException details.
			Throw New ApplicationException( _
				"clsDbQuantityDiscount." & THIS_PROC & ": Error inserting record to table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Inserts a row whose ID the caller supplies and returns nothing, since the caller already
	''' holds the key. Apart from intID, the arguments match the key-returning overload one for one.
	''' </summary>
	Friend Shared Sub Insert( _
		ByVal strDescription As String, _
		ByVal intHQID As Integer, _
		ByVal intID As Integer, _
		ByVal blnDiscountOddItems As Boolean, _
		ByVal dblQuantity1 As Double, _
		ByVal decPrice1 As Decimal, _
		ByVal decPrice1A As Decimal, _
		ByVal decPrice1B As Decimal, _
		ByVal decPrice1C As Decimal, _
		ByVal dblQuantity2 As Double, _
		ByVal decPrice2 As Decimal, _
		ByVal decPrice2A As Decimal, _
		ByVal decPrice2B As Decimal, _
		ByVal decPrice2C As Decimal, _
		ByVal dblQuantity3 As Double, _
		ByVal decPrice3 As Decimal, _
		ByVal decPrice3A As Decimal, _
		ByVal decPrice3B As Decimal, _
		ByVal decPrice3C As Decimal, _
		ByVal dblQuantity4 As Double, _
		ByVal decPrice4 As Decimal, _
		ByVal decPrice4A As Decimal, _
		ByVal decPrice4B As Decimal, _
		ByVal decPrice4C As Decimal, _
		ByVal intType As Integer, _
		ByVal dblPercentOffPrice1 As Double, _
		ByVal dblPercentOffPrice1A As Double, _
		ByVal dblPercentOffPrice1B As Double, _
		ByVal dblPercentOffPrice1C As Double, _
		ByVal dblPercentOffPrice2 As Double, _
		ByVal dblPercentOffPrice2A As Double, _
		ByVal dblPercentOffPrice2B As Double, _
		ByVal dblPercentOffPrice2C As Double, _
		ByVal dblPercentOffPrice3 As Double, _
		ByVal dblPercentOffPrice3A As Double, _
		ByVal dblPercentOffPrice3B As Double, _
		ByVal dblPercentOffPrice3C As Double, _
		ByVal dblPercentOffPrice4 As Double, _
		ByVal dblPercentOffPrice4A As Double, _
		ByVal dblPercentOffPrice4B As Double, _
		ByVal dblPercentOffPrice4C As Double _
	)
		Const THIS_PROC As String = "Insert"

		Try
			' Same statement as the first overload plus the ID column; whether the server accepts
			' an explicit ID depends on how the table defines that column, and any rejection of
			' the supplied value comes back as the wrapped ApplicationException.
			Const SQL As String = "INSERT INTO [QuantityDiscount] ([Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C]) VALUES (@Description, @HQID, @ID, @DiscountOddItems, @Quantity1, @Price1, @Price1A, @Price1B, @Price1C, @Quantity2, @Price2, @Price2A, @Price2B, @Price2C, @Quantity3, @Price3, @Price3A, @Price3B, @Price3C, @Quantity4, @Price4, @Price4A, @Price4B, @Price4C, @Type, @PercentOffPrice1, @PercentOffPrice1A, @PercentOffPrice1B, @PercentOffPrice1C, @PercentOffPrice2, @PercentOffPrice2A, @PercentOffPrice2B, @PercentOffPrice2C, @PercentOffPrice3, @PercentOffPrice3A, @PercentOffPrice3B, @PercentOffPrice3C, @PercentOffPrice4, @PercentOffPrice4A, @PercentOffPrice4B, @PercentOffPrice4C)"

			' Owns its connection like the first overload, but issues only one command, so no
			' second query depends on this session.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlClient.SqlCommand(SQL, cn)
					cm.CommandTimeout = 15

					cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' Bound as Int from the caller's value; this overload reads no identity back.
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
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

					' The fresh connection has no transaction, so under SQL Server's default
					' autocommit the row is committed when this statement completes.
					cm.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message text is identical across all Insert overloads, so the stack trace of the
			' inner exception is what tells them apart.
			Throw New ApplicationException( _
				"clsDbQuantityDiscount." & THIS_PROC & ": Error inserting record to table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Key-returning insert on a connection the caller owns, so several inserts can share one open
	''' connection. The connection must already be open; this method never opens, closes or disposes
	''' it, and it stays open after success and after failure.
	''' </summary>
	Friend Shared Function Insert( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal strDescription As String, _
		ByVal intHQID As Integer, _
		ByVal blnDiscountOddItems As Boolean, _
		ByVal dblQuantity1 As Double, _
		ByVal decPrice1 As Decimal, _
		ByVal decPrice1A As Decimal, _
		ByVal decPrice1B As Decimal, _
		ByVal decPrice1C As Decimal, _
		ByVal dblQuantity2 As Double, _
		ByVal decPrice2 As Decimal, _
		ByVal decPrice2A As Decimal, _
		ByVal decPrice2B As Decimal, _
		ByVal decPrice2C As Decimal, _
		ByVal dblQuantity3 As Double, _
		ByVal decPrice3 As Decimal, _
		ByVal decPrice3A As Decimal, _
		ByVal decPrice3B As Decimal, _
		ByVal decPrice3C As Decimal, _
		ByVal dblQuantity4 As Double, _
		ByVal decPrice4 As Decimal, _
		ByVal decPrice4A As Decimal, _
		ByVal decPrice4B As Decimal, _
		ByVal decPrice4C As Decimal, _
		ByVal intType As Integer, _
		ByVal dblPercentOffPrice1 As Double, _
		ByVal dblPercentOffPrice1A As Double, _
		ByVal dblPercentOffPrice1B As Double, _
		ByVal dblPercentOffPrice1C As Double, _
		ByVal dblPercentOffPrice2 As Double, _
		ByVal dblPercentOffPrice2A As Double, _
		ByVal dblPercentOffPrice2B As Double, _
		ByVal dblPercentOffPrice2C As Double, _
		ByVal dblPercentOffPrice3 As Double, _
		ByVal dblPercentOffPrice3A As Double, _
		ByVal dblPercentOffPrice3B As Double, _
		ByVal dblPercentOffPrice3C As Double, _
		ByVal dblPercentOffPrice4 As Double, _
		ByVal dblPercentOffPrice4A As Double, _
		ByVal dblPercentOffPrice4B As Double, _
		ByVal dblPercentOffPrice4C As Double _
	) As Integer
		Const THIS_PROC As String = "Insert"

		Try
			Const SQL As String = "INSERT INTO [QuantityDiscount] ([Description], [HQID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C]) VALUES (@Description, @HQID, @DiscountOddItems, @Quantity1, @Price1, @Price1A, @Price1B, @Price1C, @Quantity2, @Price2, @Price2A, @Price2B, @Price2C, @Quantity3, @Price3, @Price3A, @Price3B, @Price3C, @Quantity4, @Price4, @Price4A, @Price4B, @Price4C, @Type, @PercentOffPrice1, @PercentOffPrice1A, @PercentOffPrice1B, @PercentOffPrice1C, @PercentOffPrice2, @PercentOffPrice2A, @PercentOffPrice2B, @PercentOffPrice2C, @PercentOffPrice3, @PercentOffPrice3A, @PercentOffPrice3B, @PercentOffPrice3C, @PercentOffPrice4, @PercentOffPrice4A, @PercentOffPrice4B, @PercentOffPrice4C)"

			' No Transaction is set on this command, and SqlClient refuses to run a command on a
			' connection with a pending local SqlTransaction unless the command carries it. This
			' overload therefore works only when the caller has no such transaction open.
			Using cm As New SqlClient.SqlCommand(SQL, scConnection)
				cm.CommandTimeout = 15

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

				' Any SqlException here leaves the caller's connection open; the handler below
				' wraps it without touching scConnection.
				cm.ExecuteNonQuery()
			End Using

			' Because it follows the INSERT directly on the same connection, @@Identity returns
			' this row's key rather than the key of an earlier insert the caller made on that
			' connection.
			Using cm As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				cm.CommandTimeout = 15

				' Same conversion as the first overload: the numeric identity is narrowed to
				' Integer, and a NULL result throws into the handler below.
				Insert = CInt(cm.ExecuteScalar)
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wrapping leaves the connection as it was; the caller still owns scConnection and
			' decides whether to keep using it after a failure.
			Throw New ApplicationException( _
				"clsDbQuantityDiscount." & THIS_PROC & ": Error inserting record to table ""QuantityDiscount"": " & ex.Message, ex)
		End Try
	End Function
#End Region

End Class
