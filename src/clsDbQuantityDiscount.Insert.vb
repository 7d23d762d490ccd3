' Inserts one row into the QuantityDiscount table, holding four quantity tiers that each carry a
' base price, three lettered prices and matching percent-off values, plus a description, HQID, a
' DiscountOddItems flag and a Type code. Three Insert overloads share the same steps: build a
' parameterized INSERT, bind every argument with an explicit SQL type, run it with a 15-second
' timeout, and wrap any failure except a thread abort in an ApplicationException. The overloads
' differ only in whether the caller supplies ID and whether the command joins a caller-owned
' transaction. The Function form leaves ID to the database and reads the new value back with a
' second command in the same transaction. None of them opens, closes, commits or rolls back
' anything, so the caller owns the connection's state and any transaction from start to end.
Partial Friend NotInheritable Class clsDbQuantityDiscount

    ''' <summary>
    ''' Writes a row whose ID the caller chooses, on scConnection with no transaction set on the
    ''' command. scConnection must already be open. If the connection has a pending local
    ''' transaction, SqlClient refuses to run a command that is not enlisted in it; that error is
    ''' wrapped by the Catch below. If [ID] is an identity column, SQL Server accepts an explicit
    ''' value only while IDENTITY_INSERT is on for this table in the same session.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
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
        ByVal dblPercentOffPrice4C As Double)

        ' The Try covers both building the statement and running it, so every failure reaches the
        ' caller as an ApplicationException, except a thread abort.
        Try
            ' The column list and the VALUES list pair up by position: 41 entries each, made of
            ' four header columns, four tiers of five columns, Type, and sixteen percent-off
            ' columns. A column added to one list must go into the other at the same place. Each
            ' @name must also get a parameter of exactly that name below, or the server rejects
            ' the batch for an undeclared variable.
            Dim strSQL As String = "" & _
                "INSERT INTO [QuantityDiscount] (" & _
                "[Description], " & _
                "[HQID], " & _
                "[ID], " & _
                "[DiscountOddItems], " & _
                "[Quantity1], " & _
                "[Price1], " & _
                "[Price1A], " & _
                "[Price1B], " & _
                "[Price1C], " & _
                "[Quantity2], " & _
                "[Price2], " & _
                "[Price2A], " & _
                "[Price2B], " & _
                "[Price2C], " & _
                "[Quantity3], " & _
                "[Price3], " & _
                "[Price3A], " & _
                "[Price3B], " & _
                "[Price3C], " & _
                "[Quantity4], " & _
                "[Price4], " & _
                "[Price4A], " & _
                "[Price4B], " & _
                "[Price4C], " & _
                "[Type], " & _
                "[PercentOffPrice1], " & _
                "[PercentOffPrice1A], " & _
                "[PercentOffPrice1B], " & _
                "[PercentOffPrice1C], " & _
                "[PercentOffPrice2], " & _
                "[PercentOffPrice2A], " & _
                "[PercentOffPrice2B], " & _
                "[PercentOffPrice2C], " & _
                "[PercentOffPrice3], " & _
                "[PercentOffPrice3A], " & _
                "[PercentOffPrice3B], " & _
                "[PercentOffPrice3C], " & _
                "[PercentOffPrice4], " & _
                "[PercentOffPrice4A], " & _
                "[PercentOffPrice4B], " & _
                "[PercentOffPrice4C]" & _
                ") VALUES (" & _
                "@Description, " & _
                "@HQID, " & _
                "@ID, " & _
                "@DiscountOddItems, " & _
                "@Quantity1, " & _
                "@Price1, " & _
                "@Price1A, " & _
                "@Price1B, " & _
                "@Price1C, " & _
                "@Quantity2, " & _
                "@Price2, " & _
                "@Price2A, " & _
                "@Price2B, " & _
                "@Price2C, " & _
                "@Quantity3, " & _
                "@Price3, " & _
                "@Price3A, " & _
                "@Price3B, " & _
                "@Price3C, " & _
                "@Quantity4, " & _
                "@Price4, " & _
                "@Price4A, " & _
                "@Price4B, " & _
                "@Price4C, " & _
                "@Type, " & _
                "@PercentOffPrice1, " & _
                "@PercentOffPrice1A, " & _
                "@PercentOffPrice1B, " & _
                "@PercentOffPrice1C, " & _
                "@PercentOffPrice2, " & _
                "@PercentOffPrice2A, " & _
                "@PercentOffPrice2B, " & _
                "@PercentOffPrice2C, " & _
                "@PercentOffPrice3, " & _
                "@PercentOffPrice3A, " & _
                "@PercentOffPrice3B, " & _
                "@PercentOffPrice3C, " & _
                "@PercentOffPrice4, " & _
                "@PercentOffPrice4A, " & _
                "@PercentOffPrice4B, " & _
                "@PercentOffPrice4C" & _
                ")"
            ' Using disposes only the command. scConnection stays open and stays the caller's to
            ' close.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                ' After 15 seconds without completion the call fails with a timeout SqlException,
                ' which the Catch then wraps.
                scCommand.CommandTimeout = 15
                ' No size is given, so SqlClient sizes the NVarChar parameter from the string's
                ' length. A description longer than the column allows therefore fails on the
                ' server, not here.
                scCommand.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@HQID", System.Data.SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                ' A Boolean goes to a bit column as 1 for True and 0 for False.
                scCommand.Parameters.Add("@DiscountOddItems", System.Data.SqlDbType.Bit).Value = blnDiscountOddItems
                ' Float is SQL Server's 8-byte floating type, so a fractional Double quantity such
                ' as 2.5 is stored unchanged.
                scCommand.Parameters.Add("@Quantity1", System.Data.SqlDbType.Float).Value = dblQuantity1
                ' The money type keeps four decimal places and a fixed range, so digits past the
                ' fourth decimal are not kept. A Decimal outside the money range makes the call
                ' fail, and that error is wrapped below.
                scCommand.Parameters.Add("@Price1", System.Data.SqlDbType.Money).Value = decPrice1
                scCommand.Parameters.Add("@Price1A", System.Data.SqlDbType.Money).Value = decPrice1A
                scCommand.Parameters.Add("@Price1B", System.Data.SqlDbType.Money).Value = decPrice1B
                scCommand.Parameters.Add("@Price1C", System.Data.SqlDbType.Money).Value = decPrice1C
                scCommand.Parameters.Add("@Quantity2", System.Data.SqlDbType.Float).Value = dblQuantity2
                scCommand.Parameters.Add("@Price2", System.Data.SqlDbType.Money).Value = decPrice2
                scCommand.Parameters.Add("@Price2A", System.Data.SqlDbType.Money).Value = decPrice2A
                scCommand.Parameters.Add("@Price2B", System.Data.SqlDbType.Money).Value = decPrice2B
                scCommand.Parameters.Add("@Price2C", System.Data.SqlDbType.Money).Value = decPrice2C
                scCommand.Parameters.Add("@Quantity3", System.Data.SqlDbType.Float).Value = dblQuantity3
                scCommand.Parameters.Add("@Price3", System.Data.SqlDbType.Money).Value = decPrice3
                scCommand.Parameters.Add("@Price3A", System.Data.SqlDbType.Money).Value = decPrice3A
                scCommand.Parameters.Add("@Price3B", System.Data.SqlDbType.Money).Value = decPrice3B
                scCommand.Parameters.Add("@Price3C", System.Data.SqlDbType.Money).Value = decPrice3C
                scCommand.Parameters.Add("@Quantity4", System.Data.SqlDbType.Float).Value = dblQuantity4
                scCommand.Parameters.Add("@Price4", System.Data.SqlDbType.Money).Value = decPrice4
                scCommand.Parameters.Add("@Price4A", System.Data.SqlDbType.Money).Value = decPrice4A
                scCommand.Parameters.Add("@Price4B", System.Data.SqlDbType.Money).Value = decPrice4B
                scCommand.Parameters.Add("@Price4C", System.Data.SqlDbType.Money).Value = decPrice4C
                ' The Type code is stored exactly as passed. Nothing here checks it against a set
                ' of allowed values.
                scCommand.Parameters.Add("@Type", System.Data.SqlDbType.Int).Value = intType
                ' Percent-off values are neither checked nor rescaled here, so whatever unit the
                ' caller uses, whole percent or fraction, is written as given.
                scCommand.Parameters.Add("@PercentOffPrice1", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1
                scCommand.Parameters.Add("@PercentOffPrice1A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1A
                scCommand.Parameters.Add("@PercentOffPrice1B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1B
                scCommand.Parameters.Add("@PercentOffPrice1C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1C
                scCommand.Parameters.Add("@PercentOffPrice2", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2
                scCommand.Parameters.Add("@PercentOffPrice2A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2A
                scCommand.Parameters.Add("@PercentOffPrice2B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2B
                scCommand.Parameters.Add("@PercentOffPrice2C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2C
                scCommand.Parameters.Add("@PercentOffPrice3", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3
                scCommand.Parameters.Add("@PercentOffPrice3A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3A
                scCommand.Parameters.Add("@PercentOffPrice3B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3B
                scCommand.Parameters.Add("@PercentOffPrice3C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3C
                scCommand.Parameters.Add("@PercentOffPrice4", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4
                scCommand.Parameters.Add("@PercentOffPrice4A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4A
                scCommand.Parameters.Add("@PercentOffPrice4B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4B
                scCommand.Parameters.Add("@PercentOffPrice4C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4C
                ' The affected-row count it returns is not used. A key or constraint violation,
                ' such as an ID that already exists under a unique key, surfaces as a SqlException
                ' and lands in the generic Catch.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A bare Throw passes the abort on with its type and stack intact, so the generic
            ' Catch below does not turn it into an ApplicationException.
            Throw
        Catch ex As Exception
            ' The message names the method and the table and appends the original message. The
            ' original exception is kept as InnerException, so callers can still read details such
            ' as a SqlException's Number.
            Throw New System.ApplicationException("clsDbQuantityDiscount.Insert: Error inserting record to table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a row without an ID, letting the database assign it, and returns that new ID as an
    ''' Integer. Both commands are bound to stTransaction. SqlClient requires this to be the
    ''' transaction pending on scConnection; Nothing is accepted only when the connection has none.
    ''' The row and the returned ID stay uncommitted until the caller commits, and a rollback
    ''' discards the row.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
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
        ByVal dblPercentOffPrice4C As Double) As Integer

        Try
            ' [ID] is left out of both lists, so this statement has 40 columns and placeholders,
            ' and @ID is never bound.
            Dim strSQL As String = "" & _
                "INSERT INTO [QuantityDiscount] (" & _
                "[Description], " & _
                "[HQID], " & _
                "[DiscountOddItems], " & _
                "[Quantity1], " & _
                "[Price1], " & _
                "[Price1A], " & _
                "[Price1B], " & _
                "[Price1C], " & _
                "[Quantity2], " & _
                "[Price2], " & _
                "[Price2A], " & _
                "[Price2B], " & _
                "[Price2C], " & _
                "[Quantity3], " & _
                "[Price3], " & _
                "[Price3A], " & _
                "[Price3B], " & _
                "[Price3C], " & _
                "[Quantity4], " & _
                "[Price4], " & _
                "[Price4A], " & _
                "[Price4B], " & _
                "[Price4C], " & _
                "[Type], " & _
                "[PercentOffPrice1], " & _
                "[PercentOffPrice1A], " & _
                "[PercentOffPrice1B], " & _
                "[PercentOffPrice1C], " & _
                "[PercentOffPrice2], " & _
                "[PercentOffPrice2A], " & _
                "[PercentOffPrice2B], " & _
                "[PercentOffPrice2C], " & _
                "[PercentOffPrice3], " & _
                "[PercentOffPrice3A], " & _
                "[PercentOffPrice3B], " & _
                "[PercentOffPrice3C], " & _
                "[PercentOffPrice4], " & _
                "[PercentOffPrice4A], " & _
                "[PercentOffPrice4B], " & _
                "[PercentOffPrice4C]" & _
                ") VALUES (" & _
                "@Description, " & _
                "@HQID, " & _
                "@DiscountOddItems, " & _
                "@Quantity1, " & _
                "@Price1, " & _
                "@Price1A, " & _
                "@Price1B, " & _
                "@Price1C, " & _
                "@Quantity2, " & _
                "@Price2, " & _
                "@Price2A, " & _
                "@Price2B, " & _
                "@Price2C, " & _
                "@Quantity3, " & _
                "@Price3, " & _
                "@Price3A, " & _
                "@Price3B, " & _
                "@Price3C, " & _
                "@Quantity4, " & _
                "@Price4, " & _
                "@Price4A, " & _
                "@Price4B, " & _
                "@Price4C, " & _
                "@Type, " & _
                "@PercentOffPrice1, " & _
                "@PercentOffPrice1A, " & _
                "@PercentOffPrice1B, " & _
                "@PercentOffPrice1C, " & _
                "@PercentOffPrice2, " & _
                "@PercentOffPrice2A, " & _
                "@PercentOffPrice2B, " & _
                "@PercentOffPrice2C, " & _
                "@PercentOffPrice3, " & _
                "@PercentOffPrice3A, " & _
                "@PercentOffPrice3B, " & _
                "@PercentOffPrice3C, " & _
                "@PercentOffPrice4, " & _
                "@PercentOffPrice4A, " & _
                "@PercentOffPrice4B, " & _
                "@PercentOffPrice4C" & _
                ")"
            ' Passing stTransaction enlists the insert in the caller's transaction. This method
            ' never commits or rolls it back.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@HQID", System.Data.SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@DiscountOddItems", System.Data.SqlDbType.Bit).Value = blnDiscountOddItems
                scCommand.Parameters.Add("@Quantity1", System.Data.SqlDbType.Float).Value = dblQuantity1
                scCommand.Parameters.Add("@Price1", System.Data.SqlDbType.Money).Value = decPrice1
                scCommand.Parameters.Add("@Price1A", System.Data.SqlDbType.Money).Value = decPrice1A
                scCommand.Parameters.Add("@Price1B", System.Data.SqlDbType.Money).Value = decPrice1B
                scCommand.Parameters.Add("@Price1C", System.Data.SqlDbType.Money).Value = decPrice1C
                scCommand.Parameters.Add("@Quantity2", System.Data.SqlDbType.Float).Value = dblQuantity2
                scCommand.Parameters.Add("@Price2", System.Data.SqlDbType.Money).Value = decPrice2
                scCommand.Parameters.Add("@Price2A", System.Data.SqlDbType.Money).Value = decPrice2A
                scCommand.Parameters.Add("@Price2B", System.Data.SqlDbType.Money).Value = decPrice2B
                scCommand.Parameters.Add("@Price2C", System.Data.SqlDbType.Money).Value = decPrice2C
                scCommand.Parameters.Add("@Quantity3", System.Data.SqlDbType.Float).Value = dblQuantity3
                scCommand.Parameters.Add("@Price3", System.Data.SqlDbType.Money).Value = decPrice3
                scCommand.Parameters.Add("@Price3A", System.Data.SqlDbType.Money).Value = decPrice3A
                scCommand.Parameters.Add("@Price3B", System.Data.SqlDbType.Money).Value = decPrice3B
                scCommand.Parameters.Add("@Price3C", System.Data.SqlDbType.Money).Value = decPrice3C
                scCommand.Parameters.Add("@Quantity4", System.Data.SqlDbType.Float).Value = dblQuantity4
                scCommand.Parameters.Add("@Price4", System.Data.SqlDbType.Money).Value = decPrice4
                scCommand.Parameters.Add("@Price4A", System.Data.SqlDbType.Money).Value = decPrice4A
                scCommand.Parameters.Add("@Price4B", System.Data.SqlDbType.Money).Value = decPrice4B
                scCommand.Parameters.Add("@Price4C", System.Data.SqlDbType.Money).Value = decPrice4C
                scCommand.Parameters.Add("@Type", System.Data.SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@PercentOffPrice1", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1
                scCommand.Parameters.Add("@PercentOffPrice1A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1A
                scCommand.Parameters.Add("@PercentOffPrice1B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1B
                scCommand.Parameters.Add("@PercentOffPrice1C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1C
                scCommand.Parameters.Add("@PercentOffPrice2", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2
                scCommand.Parameters.Add("@PercentOffPrice2A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2A
                scCommand.Parameters.Add("@PercentOffPrice2B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2B
                scCommand.Parameters.Add("@PercentOffPrice2C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2C
                scCommand.Parameters.Add("@PercentOffPrice3", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3
                scCommand.Parameters.Add("@PercentOffPrice3A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3A
                scCommand.Parameters.Add("@PercentOffPrice3B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3B
                scCommand.Parameters.Add("@PercentOffPrice3C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3C
                scCommand.Parameters.Add("@PercentOffPrice4", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4
                scCommand.Parameters.Add("@PercentOffPrice4A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4A
                scCommand.Parameters.Add("@PercentOffPrice4B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4B
                scCommand.Parameters.Add("@PercentOffPrice4C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4C
                ' The insert must run before the identity query. Both use the same connection,
                ' because @@Identity is kept per connection session.
                scCommand.ExecuteNonQuery()
            End Using
            ' The query runs as a separate command, but on the same connection and transaction, so
            ' it reads the identity value that session produced. Run on another connection, it
            ' would not see this insert's value.
            Using scCommand As New System.Data.SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' ExecuteScalar returns the single value from the first row, which @@Identity
                ' delivers as a Decimal; CInt turns 1523D into 1523. A NULL result comes back as
                ' DBNull, and CInt fails on it, as it does on a value above Integer.MaxValue.
                ' Either failure is wrapped by the Catch. Assigning to Insert sets the Function's
                ' return value.
                Insert = CInt(scCommand.ExecuteScalar())
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' As in the other overloads, a thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Failures in the insert and in the identity read both end here with the same message,
            ' so only InnerException shows which step failed.
            Throw New System.ApplicationException("clsDbQuantityDiscount.Insert: Error inserting record to table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Like the Sub without a transaction, the caller supplies ID. Here, though, the command joins
    ''' stTransaction, so the row becomes permanent only when the caller commits. Nothing is
    ''' returned, since the caller already holds the ID. The same IDENTITY_INSERT condition applies
    ''' if [ID] is an identity column.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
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
        ByVal dblPercentOffPrice4C As Double)

        Try
            ' This statement is the same as the one in the Sub without a transaction. A schema
            ' change must be made in all three copies, and for the Function form without the ID
            ' column.
            Dim strSQL As String = "" & _
                "INSERT INTO [QuantityDiscount] (" & _
                "[Description], " & _
                "[HQID], " & _
                "[ID], " & _
                "[DiscountOddItems], " & _
                "[Quantity1], " & _
                "[Price1], " & _
                "[Price1A], " & _
                "[Price1B], " & _
                "[Price1C], " & _
                "[Quantity2], " & _
                "[Price2], " & _
                "[Price2A], " & _
                "[Price2B], " & _
                "[Price2C], " & _
                "[Quantity3], " & _
                "[Price3], " & _
                "[Price3A], " & _
                "[Price3B], " & _
                "[Price3C], " & _
                "[Quantity4], " & _
                "[Price4], " & _
                "[Price4A], " & _
                "[Price4B], " & _
                "[Price4C], " & _
                "[Type], " & _
                "[PercentOffPrice1], " & _
                "[PercentOffPrice1A], " & _
                "[PercentOffPrice1B], " & _
                "[PercentOffPrice1C], " & _
                "[PercentOffPrice2], " & _
                "[PercentOffPrice2A], " & _
                "[PercentOffPrice2B], " & _
                "[PercentOffPrice2C], " & _
                "[PercentOffPrice3], " & _
                "[PercentOffPrice3A], " & _
                "[PercentOffPrice3B], " & _
                "[PercentOffPrice3C], " & _
                "[PercentOffPrice4], " & _
                "[PercentOffPrice4A], " & _
                "[PercentOffPrice4B], " & _
                "[PercentOffPrice4C]" & _
                ") VALUES (" & _
                "@Description, " & _
                "@HQID, " & _
                "@ID, " & _
                "@DiscountOddItems, " & _
                "@Quantity1, " & _
                "@Price1, " & _
                "@Price1A, " & _
                "@Price1B, " & _
                "@Price1C, " & _
                "@Quantity2, " & _
                "@Price2, " & _
                "@Price2A, " & _
                "@Price2B, " & _
                "@Price2C, " & _
                "@Quantity3, " & _
                "@Price3, " & _
                "@Price3A, " & _
                "@Price3B, " & _
                "@Price3C, " & _
                "@Quantity4, " & _
                "@Price4, " & _
                "@Price4A, " & _
                "@Price4B, " & _
                "@Price4C, " & _
                "@Type, " & _
                "@PercentOffPrice1, " & _
                "@PercentOffPrice1A, " & _
                "@PercentOffPrice1B, " & _
                "@PercentOffPrice1C, " & _
                "@PercentOffPrice2, " & _
                "@PercentOffPrice2A, " & _
                "@PercentOffPrice2B, " & _
                "@PercentOffPrice2C, " & _
                "@PercentOffPrice3, " & _
                "@PercentOffPrice3A, " & _
                "@PercentOffPrice3B, " & _
                "@PercentOffPrice3C, " & _
                "@PercentOffPrice4, " & _
                "@PercentOffPrice4A, " & _
                "@PercentOffPrice4B, " & _
                "@PercentOffPrice4C" & _
                ")"
            ' The only difference from the Sub without a transaction is this enlistment, which
            ' makes the insert part of the caller's unit of work.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@HQID", System.Data.SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@DiscountOddItems", System.Data.SqlDbType.Bit).Value = blnDiscountOddItems
                scCommand.Parameters.Add("@Quantity1", System.Data.SqlDbType.Float).Value = dblQuantity1
                scCommand.Parameters.Add("@Price1", System.Data.SqlDbType.Money).Value = decPrice1
                scCommand.Parameters.Add("@Price1A", System.Data.SqlDbType.Money).Value = decPrice1A
                scCommand.Parameters.Add("@Price1B", System.Data.SqlDbType.Money).Value = decPrice1B
                scCommand.Parameters.Add("@Price1C", System.Data.SqlDbType.Money).Value = decPrice1C
                scCommand.Parameters.Add("@Quantity2", System.Data.SqlDbType.Float).Value = dblQuantity2
                scCommand.Parameters.Add("@Price2", System.Data.SqlDbType.Money).Value = decPrice2
                scCommand.Parameters.Add("@Price2A", System.Data.SqlDbType.Money).Value = decPrice2A
                scCommand.Parameters.Add("@Price2B", System.Data.SqlDbType.Money).Value = decPrice2B
                scCommand.Parameters.Add("@Price2C", System.Data.SqlDbType.Money).Value = decPrice2C
                scCommand.Parameters.Add("@Quantity3", System.Data.SqlDbType.Float).Value = dblQuantity3
                scCommand.Parameters.Add("@Price3", System.Data.SqlDbType.Money).Value = decPrice3
                scCommand.Parameters.Add("@Price3A", System.Data.SqlDbType.Money).Value = decPrice3A
                scCommand.Parameters.Add("@Price3B", System.Data.SqlDbType.Money).Value = decPrice3B
                scCommand.Parameters.Add("@Price3C", System.Data.SqlDbType.Money).Value = decPrice3C
                scCommand.Parameters.Add("@Quantity4", System.Data.SqlDbType.Float).Value = dblQuantity4
                scCommand.Parameters.Add("@Price4", System.Data.SqlDbType.Money).Value = decPrice4
                scCommand.Parameters.Add("@Price4A", System.Data.SqlDbType.Money).Value = decPrice4A
                scCommand.Parameters.Add("@Price4B", System.Data.SqlDbType.Money).Value = decPrice4B
                scCommand.Parameters.Add("@Price4C", System.Data.SqlDbType.Money).Value = decPrice4C
                scCommand.Parameters.Add("@Type", System.Data.SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@PercentOffPrice1", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1
                scCommand.Parameters.Add("@PercentOffPrice1A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1A
                scCommand.Parameters.Add("@PercentOffPrice1B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1B
                scCommand.Parameters.Add("@PercentOffPrice1C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice1C
                scCommand.Parameters.Add("@PercentOffPrice2", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2
                scCommand.Parameters.Add("@PercentOffPrice2A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2A
                scCommand.Parameters.Add("@PercentOffPrice2B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2B
                scCommand.Parameters.Add("@PercentOffPrice2C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice2C
                scCommand.Parameters.Add("@PercentOffPrice3", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3
                scCommand.Parameters.Add("@PercentOffPrice3A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3A
                scCommand.Parameters.Add("@PercentOffPrice3B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3B
                scCommand.Parameters.Add("@PercentOffPrice3C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice3C
                scCommand.Parameters.Add("@PercentOffPrice4", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4
                scCommand.Parameters.Add("@PercentOffPrice4A", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4A
                scCommand.Parameters.Add("@PercentOffPrice4B", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4B
                scCommand.Parameters.Add("@PercentOffPrice4C", System.Data.SqlDbType.Float).Value = dblPercentOffPrice4C
                ' A duplicate key or other server error raises a SqlException here. The
                ' transaction is left for the caller to roll back or continue, since this method
                ' never touches it.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' The thread abort is rethrown with its original type and stack.
            Throw
        Catch ex As Exception
            ' This message is the same as the other overloads' text, so only the stack trace and
            ' InnerException tell which overload failed.
            Throw New System.ApplicationException("clsDbQuantityDiscount.Insert: Error inserting record to table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Sub

End Class
