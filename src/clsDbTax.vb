' Writes one row to the Tax table of the database reached through Settings.RmsConnectionString,
' using two Insert overloads that take every column as a separate argument. Each call opens its
' own connection, binds all values as typed, named SQL parameters and runs one parameterised
' INSERT, so calls share no state and need no set order. The Function overload lets the database
' assign the ID and reads it back with SELECT @@Identity on the same open connection, returning it
' as an Integer. The Sub overload takes the ID from its caller and returns nothing. Both rethrow a
' thread abort unchanged and wrap every other failure in an ApplicationException that keeps the
' original as its inner exception.
Partial Friend NotInheritable Class clsDbTax

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function Insert(
	 ByVal decFixedAmount As Decimal, _
	 ByVal intHQID As Integer, _
	 ByVal strDescription As String, _
	 ByVal sngPercentage As Single, _
	 ByVal blnUsePartialDollar As Boolean, _
	 ByVal decItemMaximum As Decimal, _
	 ByVal blnIncludePreviousTax As Boolean, _
	 ByVal decBracket00 As Decimal, _
	 ByVal decBracket01 As Decimal, _
	 ByVal decBracket02 As Decimal, _
	 ByVal decBracket03 As Decimal, _
	 ByVal decBracket04 As Decimal, _
	 ByVal decBracket05 As Decimal, _
	 ByVal decBracket06 As Decimal, _
	 ByVal decBracket07 As Decimal, _
	 ByVal decBracket08 As Decimal, _
	 ByVal decBracket09 As Decimal, _
	 ByVal decBracket10 As Decimal, _
	 ByVal strCode As String, _
	 ByVal decItemMinimum As Decimal, _
	 ByVal blnApplyOverMinimum As Boolean, _
	 ByVal decBracket11 As Decimal, _
	 ByVal decBracket12 As Decimal, _
	 ByVal decBracket13 As Decimal, _
	 ByVal decBracket14 As Decimal, _
	 ByVal decBracket15 As Decimal, _
	 ByVal decBracket16 As Decimal, _
	 ByVal decBracket17 As Decimal, _
	 ByVal decBracket18 As Decimal, _
	 ByVal decBracket19 As Decimal, _
	 ByVal decBracket20 As Decimal, _
	 ByVal decBracket21 As Decimal, _
	 ByVal decBracket22 As Decimal, _
	 ByVal decBracket23 As Decimal, _
	 ByVal decBracket24 As Decimal, _
	 ByVal decBracket25 As Decimal, _
	 ByVal decBracket26 As Decimal, _
	 ByVal decBracket27 As Decimal, _
	 ByVal decBracket28 As Decimal, _
	 ByVal decBracket29 As Decimal, _
	 ByVal decBracket30 As Decimal, _
	 ByVal decBracketValue01 As Decimal, _
	 ByVal decBracketValue02 As Decimal, _
	 ByVal decBracketValue03 As Decimal, _
	 ByVal decBracketValue04 As Decimal, _
	 ByVal decBracketValue05 As Decimal, _
	 ByVal decBracketValue06 As Decimal, _
	 ByVal decBracketValue07 As Decimal, _
	 ByVal decBracketValue08 As Decimal, _
	 ByVal decBracketValue09 As Decimal, _
	 ByVal decBracketValue10 As Decimal, _
	 ByVal decBracketValue11 As Decimal, _
	 ByVal decBracketValue12 As Decimal, _
	 ByVal decBracketValue13 As Decimal, _
	 ByVal decBracketValue14 As Decimal, _
	 ByVal decBracketValue15 As Decimal, _
	 ByVal decBracketValue16 As Decimal, _
	 ByVal decBracketValue17 As Decimal, _
	 ByVal decBracketValue18 As Decimal, _
	 ByVal decBracketValue19 As Decimal, _
	 ByVal decBracketValue20 As Decimal, _
	 ByVal decBracketValue21 As Decimal, _
	 ByVal decBracketValue22 As Decimal, _
	 ByVal decBracketValue23 As Decimal, _
	 ByVal decBracketValue24 As Decimal, _
	 ByVal decBracketValue25 As Decimal, _
	 ByVal decBracketValue26 As Decimal, _
	 ByVal decBracketValue27 As Decimal, _
	 ByVal decBracketValue28 As Decimal, _
	 ByVal decBracketValue29 As Decimal, _
	 ByVal decBracketValue30 As Decimal _
	 ) As Integer

		' This overload names 71 columns and leaves out ID, so the database supplies it and the
		' identity query below reads it back. The column list and the VALUES list must stay
		' aligned position by position: the nth column receives the nth placeholder. Code,
		' ItemMinimum and ApplyOverMinimum sit between Bracket10 and Bracket11 in both lists, so a
		' column added or moved in one list must be added or moved at the same place in the other.
		' Brackets run 00 to 30, which is 31 columns, while BracketValues run 01 to 30, which is
		' 30 columns.
		Const SQL As String = _
		 "INSERT INTO [Tax] " & _
		 "([FixedAmount]" & _
		 ", [HQID]" & _
		 ", [Description]" & _
		 ", [Percentage]" & _
		 ", [UsePartialDollar]" & _
		 ", [ItemMaximum]" & _
		 ", [IncludePreviousTax]" & _
		 ", [Bracket00]" & _
		 ", [Bracket01]" & _
		 ", [Bracket02]" & _
		 ", [Bracket03]" & _
		 ", [Bracket04]" & _
		 ", [Bracket05]" & _
		 ", [Bracket06]" & _
		 ", [Bracket07]" & _
		 ", [Bracket08]" & _
		 ", [Bracket09]" & _
		 ", [Bracket10]" & _
		 ", [Code]" & _
		 ", [ItemMinimum]" & _
		 ", [ApplyOverMinimum]" & _
		 ", [Bracket11]" & _
		 ", [Bracket12]" & _
		 ", [Bracket13]" & _
		 ", [Bracket14]" & _
		 ", [Bracket15]" & _
		 ", [Bracket16]" & _
		 ", [Bracket17]" & _
		 ", [Bracket18]" & _
		 ", [Bracket19]" & _
		 ", [Bracket20]" & _
		 ", [Bracket21]" & _
		 ", [Bracket22]" & _
		 ", [Bracket23]" & _
		 ", [Bracket24]" & _
		 ", [Bracket25]" & _
		 ", [Bracket26]" & _
		 ", [Bracket27]" & _
		 ", [Bracket28]" & _
		 ", [Bracket29]" & _
		 ", [Bracket30]" & _
		 ", [BracketValue01]" & _
		 ", [BracketValue02]" & _
		 ", [BracketValue03]" & _
		 ", [BracketValue04]" & _
		 ", [BracketValue05]" & _
		 ", [BracketValue06]" & _
		 ", [BracketValue07]" & _
		 ", [BracketValue08]" & _
		 ", [BracketValue09]" & _
		 ", [BracketValue10]" & _
		 ", [BracketValue11]" & _
		 ", [BracketValue12]" & _
		 ", [BracketValue13]" & _
		 ", [BracketValue14]" & _
		 ", [BracketValue15]" & _
		 ", [BracketValue16]" & _
		 ", [BracketValue17]" & _
		 ", [BracketValue18]" & _
		 ", [BracketValue19]" & _
		 ", [BracketValue20]" & _
		 ", [BracketValue21]" & _
		 ", [BracketValue22]" & _
		 ", [BracketValue23]" & _
		 ", [BracketValue24]" & _
		 ", [BracketValue25]" & _
		 ", [BracketValue26]" & _
		 ", [BracketValue27]" & _
		 ", [BracketValue28]" & _
		 ", [BracketValue29]" & _
		 ", [BracketValue30]" & _
		 ") VALUES (" & _
		 "@FixedAmount" & _
		 ", @HQID" & _
		 ", @Description" & _
		 ", @Percentage" & _
		 ", @UsePartialDollar" & _
		 ", @ItemMaximum" & _
		 ", @IncludePreviousTax" & _
		 ", @Bracket00" & _
		 ", @Bracket01" & _
		 ", @Bracket02" & _
		 ", @Bracket03" & _
		 ", @Bracket04" & _
		 ", @Bracket05" & _
		 ", @Bracket06" & _
		 ", @Bracket07" & _
		 ", @Bracket08" & _
		 ", @Bracket09" & _
		 ", @Bracket10" & _
		 ", @Code" & _
		 ", @ItemMinimum" & _
		 ", @ApplyOverMinimum" & _
		 ", @Bracket11" & _
		 ", @Bracket12" & _
		 ", @Bracket13" & _
		 ", @Bracket14" & _
		 ", @Bracket15" & _
		 ", @Bracket16" & _
		 ", @Bracket17" & _
		 ", @Bracket18" & _
		 ", @Bracket19" & _
		 ", @Bracket20" & _
		 ", @Bracket21" & _
		 ", @Bracket22" & _
		 ", @Bracket23" & _
		 ", @Bracket24" & _
		 ", @Bracket25" & _
		 ", @Bracket26" & _
		 ", @Bracket27" & _
		 ", @Bracket28" & _
		 ", @Bracket29" & _
		 ", @Bracket30" & _
		 ", @BracketValue01" & _
		 ", @BracketValue02" & _
		 ", @BracketValue03" & _
		 ", @BracketValue04" & _
		 ", @BracketValue05" & _
		 ", @BracketValue06" & _
		 ", @BracketValue07" & _
		 ", @BracketValue08" & _
		 ", @BracketValue09" & _
		 ", @BracketValue10" & _
		 ", @BracketValue11" & _
		 ", @BracketValue12" & _
		 ", @BracketValue13" & _
		 ", @BracketValue14" & _
		 ", @BracketValue15" & _
		 ", @BracketValue16" & _
		 ", @BracketValue17" & _
		 ", @BracketValue18" & _
		 ", @BracketValue19" & _
		 ", @BracketValue20" & _
		 ", @BracketValue21" & _
		 ", @BracketValue22" & _
		 ", @BracketValue23" & _
		 ", @BracketValue24" & _
		 ", @BracketValue25" & _
		 ", @BracketValue26" & _
		 ", @BracketValue27" & _
		 ", @BracketValue28" & _
		 ", @BracketValue29" & _
		 ", @BracketValue30" & _
		 ")"

		' Holds the new row's ID. It is assigned only after both the INSERT and the identity query
		' have succeeded, and any earlier failure leaves through the Catch blocks instead of
		' returning it.
		Dim intID As Integer

		' Every failure inside this block, whether opening the connection, binding a value or
		' running a command, reaches one of the two Catch clauses at the end.
		Try
			' A fresh connection is built from the configured connection string on each call. The
			' Using disposes it even if a command throws, so an exception cannot leak the
			' connection.
			Using oSqlConnection As New SqlClient.SqlConnection( _
			 Settings.RmsConnectionString)
				' The connection must be open before either command runs. A bad connection string
				' or an unreachable server fails here and is wrapped like any other error.
				oSqlConnection.Open()

				' The INSERT command is disposed at the end of this block, before the identity
				' query runs. The connection itself stays open because both statements must share
				' one session.
				Using oSqlCommand As New SqlClient.SqlCommand(SQL, oSqlConnection)
					' Fifteen seconds, half of SqlClient's default of 30. A statement still
					' running after that raises a timeout, and the timeout is wrapped in the
					' ApplicationException.
					oSqlCommand.CommandTimeout = 15
					' Money keeps at most four decimal places, so a Decimal such as 12.34567 is
					' stored with four decimals. A value outside the money range fails the insert.
					oSqlCommand.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
					' HQID goes in as a plain Int and is not checked against any other table here.
					oSqlCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' No size is given, so SqlClient takes the parameter size from the length of
					' the string it is given.
					oSqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					' Real is SQL Server's four-byte floating type, so the Single passes through
					' without changing precision.
					oSqlCommand.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
					' Booleans map to Bit, with True stored as 1 and False as 0. The same applies
					' to IncludePreviousTax and ApplyOverMinimum.
					oSqlCommand.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
					oSqlCommand.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
					oSqlCommand.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
					' Bracket00 has no BracketValue00 partner. Bracket values start at 01 while
					' brackets start at 00.
					oSqlCommand.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
					oSqlCommand.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
					oSqlCommand.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
					oSqlCommand.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
					oSqlCommand.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
					oSqlCommand.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
					oSqlCommand.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
					oSqlCommand.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
					oSqlCommand.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
					oSqlCommand.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
					oSqlCommand.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
					' SqlClient binds parameters by name, so their order in this collection does
					' not need to match the placeholders. Each name must still match a placeholder
					' in the SQL text exactly.
					oSqlCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					oSqlCommand.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
					oSqlCommand.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum

					' Bracket11 to Bracket30 follow Code, ItemMinimum and ApplyOverMinimum, the
					' same order as the column list.
					oSqlCommand.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
					oSqlCommand.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
					oSqlCommand.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
					oSqlCommand.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
					oSqlCommand.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
					oSqlCommand.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
					oSqlCommand.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
					oSqlCommand.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
					oSqlCommand.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
					oSqlCommand.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
					oSqlCommand.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
					oSqlCommand.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
					oSqlCommand.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
					oSqlCommand.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
					oSqlCommand.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
					oSqlCommand.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
					oSqlCommand.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
					oSqlCommand.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
					oSqlCommand.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
					oSqlCommand.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30

					' BracketValue01 to BracketValue30 are the last 30 columns in both the SQL and
					' this binding list.
					oSqlCommand.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
					oSqlCommand.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
					oSqlCommand.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
					oSqlCommand.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
					oSqlCommand.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
					oSqlCommand.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
					oSqlCommand.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
					oSqlCommand.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
					oSqlCommand.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
					oSqlCommand.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
					oSqlCommand.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
					oSqlCommand.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
					oSqlCommand.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
					oSqlCommand.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
					oSqlCommand.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
					oSqlCommand.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
					oSqlCommand.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
					oSqlCommand.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
					oSqlCommand.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
					oSqlCommand.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
					oSqlCommand.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
					oSqlCommand.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
					oSqlCommand.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
					oSqlCommand.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
					oSqlCommand.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
					oSqlCommand.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
					oSqlCommand.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
					oSqlCommand.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
					oSqlCommand.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
					oSqlCommand.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30

					' The count of affected rows is ignored. A rejected insert shows up as an
					' exception, not as a zero count.
					oSqlCommand.ExecuteNonQuery()
				End Using

				' @@Identity is read on the same still-open connection, so it reflects the insert
				' just made in this session. Running it after the connection closes, or on a new
				' connection, would not return this row's ID.
				Using oSqlCommand As New SqlClient.SqlCommand( _
				 "SELECT @@Identity", oSqlConnection)
					' Uses the same 15-second limit as the INSERT.
					oSqlCommand.CommandTimeout = 15
					' @@Identity comes back as a numeric value, and CType narrows it to Integer.
					' For example, an identity of 1042 returns as 1042. If no identity had been
					' generated, the result would be DBNull, which does not convert, and the call
					' would fail through the ApplicationException path.
					intID = CType(oSqlCommand.ExecuteScalar, Integer)
				End Using

				' Closes the connection explicitly before the Using disposes it. On an exception
				' path, disposal alone still closes it.
				oSqlConnection.Close()
			End Using

			' The ID is returned only after the connection block has finished without error.
			Return intID

		Catch oEx As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so it keeps its own type and is not wrapped in
			' an ApplicationException.
			Throw
		Catch oEx As Exception
			' The message names the method and the table and adds the original message. The
			' original exception is kept as InnerException, so its type and stack trace survive
			' for callers. Both overloads use the same text, so the message alone does not show
			' which overload failed.
			Throw New ApplicationException( _
			 "clsDbTax.Insert" & _
			 ": Error inserting record to table ""Tax"": " & _
			 oEx.Message, _
			 oEx _
			)
		End Try

	End Function
	'----------------------------------------------------------------------------------------------------

	Friend Shared Sub Insert(
	 ByVal decFixedAmount As Decimal, _
	 ByVal intHQID As Integer, _
	 ByVal intID As Integer, _
	 ByVal strDescription As String, _
	 ByVal sngPercentage As Single, _
	 ByVal blnUsePartialDollar As Boolean, _
	 ByVal decItemMaximum As Decimal, _
	 ByVal blnIncludePreviousTax As Boolean, _
	 ByVal decBracket00 As Decimal, _
	 ByVal decBracket01 As Decimal, _
	 ByVal decBracket02 As Decimal, _
	 ByVal decBracket03 As Decimal, _
	 ByVal decBracket04 As Decimal, _
	 ByVal decBracket05 As Decimal, _
	 ByVal decBracket06 As Decimal, _
	 ByVal decBracket07 As Decimal, _
	 ByVal decBracket08 As Decimal, _
	 ByVal decBracket09 As Decimal, _
	 ByVal decBracket10 As Decimal, _
	 ByVal strCode As String, _
	 ByVal decItemMinimum As Decimal, _
	 ByVal blnApplyOverMinimum As Boolean, _
	 ByVal decBracket11 As Decimal, _
	 ByVal decBracket12 As Decimal, _
	 ByVal decBracket13 As Decimal, _
	 ByVal decBracket14 As Decimal, _
	 ByVal decBracket15 As Decimal, _
	 ByVal decBracket16 As Decimal, _
	 ByVal decBracket17 As Decimal, _
	 ByVal decBracket18 As Decimal, _
	 ByVal decBracket19 As Decimal, _
	 ByVal decBracket20 As Decimal, _
	 ByVal decBracket21 As Decimal, _
	 ByVal decBracket22 As Decimal, _
	 ByVal decBracket23 As Decimal, _
	 ByVal decBracket24 As Decimal, _
	 ByVal decBracket25 As Decimal, _
	 ByVal decBracket26 As Decimal, _
	 ByVal decBracket27 As Decimal, _
	 ByVal decBracket28 As Decimal, _
	 ByVal decBracket29 As Decimal, _
	 ByVal decBracket30 As Decimal, _
	 ByVal decBracketValue01 As Decimal, _
	 ByVal decBracketValue02 As Decimal, _
	 ByVal decBracketValue03 As Decimal, _
	 ByVal decBracketValue04 As Decimal, _
	 ByVal decBracketValue05 As Decimal, _
	 ByVal decBracketValue06 As Decimal, _
	 ByVal decBracketValue07 As Decimal, _
	 ByVal decBracketValue08 As Decimal, _
	 ByVal decBracketValue09 As Decimal, _
	 ByVal decBracketValue10 As Decimal, _
	 ByVal decBracketValue11 As Decimal, _
	 ByVal decBracketValue12 As Decimal, _
	 ByVal decBracketValue13 As Decimal, _
	 ByVal decBracketValue14 As Decimal, _
	 ByVal decBracketValue15 As Decimal, _
	 ByVal decBracketValue16 As Decimal, _
	 ByVal decBracketValue17 As Decimal, _
	 ByVal decBracketValue18 As Decimal, _
	 ByVal decBracketValue19 As Decimal, _
	 ByVal decBracketValue20 As Decimal, _
	 ByVal decBracketValue21 As Decimal, _
	 ByVal decBracketValue22 As Decimal, _
	 ByVal decBracketValue23 As Decimal, _
	 ByVal decBracketValue24 As Decimal, _
	 ByVal decBracketValue25 As Decimal, _
	 ByVal decBracketValue26 As Decimal, _
	 ByVal decBracketValue27 As Decimal, _
	 ByVal decBracketValue28 As Decimal, _
	 ByVal decBracketValue29 As Decimal, _
	 ByVal decBracketValue30 As Decimal _
	 )

		'Insert that specifies the ID

		Const SQL As String = _
		 "INSERT INTO [Tax] " & _
		 "([FixedAmount]" & _
		 ", [HQID]" & _
		 ", [ID]" & _
		 ", [Description]" & _
		 ", [Percentage]" & _
		 ", [UsePartialDollar]" & _
		 ", [ItemMaximum]" & _
		 ", [IncludePreviousTax]" & _
		 ", [Bracket00]" & _
		 ", [Bracket01]" & _
		 ", [Bracket02]" & _
		 ", [Bracket03]" & _
		 ", [Bracket04]" & _
		 ", [Bracket05]" & _
		 ", [Bracket06]" & _
		 ", [Bracket07]" & _
		 ", [Bracket08]" & _
		 ", [Bracket09]" & _
		 ", [Bracket10]" & _
		 ", [Code]" & _
		 ", [ItemMinimum]" & _
		 ", [ApplyOverMinimum]" & _
		 ", [Bracket11]" & _
		 ", [Bracket12]" & _
		 ", [Bracket13]" & _
		 ", [Bracket14]" & _
		 ", [Bracket15]" & _
		 ", [Bracket16]" & _
		 ", [Bracket17]" & _
		 ", [Bracket18]" & _
		 ", [Bracket19]" & _
		 ", [Bracket20]" & _
		 ", [Bracket21]" & _
		 ", [Bracket22]" & _
		 ", [Bracket23]" & _
		 ", [Bracket24]" & _
		 ", [Bracket25]" & _
		 ", [Bracket26]" & _
		 ", [Bracket27]" & _
		 ", [Bracket28]" & _
		 ", [Bracket29]" & _
		 ", [Bracket30]" & _
		 ", [BracketValue01]" & _
		 ", [BracketValue02]" & _
		 ", [BracketValue03]" & _
		 ", [BracketValue04]" & _
		 ", [BracketValue05]" & _
		 ", [BracketValue06]" & _
		 ", [BracketValue07]" & _
		 ", [BracketValue08]" & _
		 ", [BracketValue09]" & _
		 ", [BracketValue10]" & _
		 ", [BracketValue11]" & _
		 ", [BracketValue12]" & _
		 ", [BracketValue13]" & _
		 ", [BracketValue14]" & _
		 ", [BracketValue15]" & _
		 ", [BracketValue16]" & _
		 ", [BracketValue17]" & _
		 ", [BracketValue18]" & _
		 ", [BracketValue19]" & _
		 ", [BracketValue20]" & _
		 ", [BracketValue21]" & _
		 ", [BracketValue22]" & _
		 ", [BracketValue23]" & _
		 ", [BracketValue24]" & _
		 ", [BracketValue25]" & _
		 ", [BracketValue26]" & _
		 ", [BracketValue27]" & _
		 ", [BracketValue28]" & _
		 ", [BracketValue29]" & _
		 ", [BracketValue30]" & _
		 ") VALUES (" & _
		 "@FixedAmount" & _
		 ", @HQID" & _
		 ", @ID" & _
		 ", @Description" & _
		 ", @Percentage" & _
		 ", @UsePartialDollar" & _
		 ", @ItemMaximum" & _
		 ", @IncludePreviousTax" & _
		 ", @Bracket00" & _
		 ", @Bracket01" & _
		 ", @Bracket02" & _
		 ", @Bracket03" & _
		 ", @Bracket04" & _
		 ", @Bracket05" & _
		 ", @Bracket06" & _
		 ", @Bracket07" & _
		 ", @Bracket08" & _
		 ", @Bracket09" & _
		 ", @Bracket10" & _
		 ", @Code" & _
		 ", @ItemMinimum" & _
		 ", @ApplyOverMinimum" & _
		 ", @Bracket11" & _
		 ", @Bracket12" & _
		 ", @Bracket13" & _
		 ", @Bracket14" & _
		 ", @Bracket15" & _
		 ", @Bracket16" & _
		 ", @Bracket17" & _
		 ", @Bracket18" & _
		 ", @Bracket19" & _
		 ", @Bracket20" & _
		 ", @Bracket21" & _
		 ", @Bracket22" & _
		 ", @Bracket23" & _
		 ", @Bracket24" & _
		 ", @Bracket25" & _
		 ", @Bracket26" & _
		 ", @Bracket27" & _
		 ", @Bracket28" & _
		 ", @Bracket29" & _
		 ", @Bracket30" & _
		 ", @BracketValue01" & _
		 ", @BracketValue02" & _
		 ", @BracketValue03" & _
		 ", @BracketValue04" & _
		 ", @BracketValue05" & _
		 ", @BracketValue06" & _
		 ", @BracketValue07" & _
		 ", @BracketValue08" & _
		 ", @BracketValue09" & _
		 ", @BracketValue10" & _
		 ", @BracketValue11" & _
		 ", @BracketValue12" & _
		 ", @BracketValue13" & _
		 ", @BracketValue14" & _
		 ", @BracketValue15" & _
		 ", @BracketValue16" & _
		 ", @BracketValue17" & _
		 ", @BracketValue18" & _
		 ", @BracketValue19" & _
		 ", @BracketValue20" & _
		 ", @BracketValue21" & _
		 ", @BracketValue22" & _
		 ", @BracketValue23" & _
		 ", @BracketValue24" & _
		 ", @BracketValue25" & _
		 ", @BracketValue26" & _
		 ", @BracketValue27" & _
		 ", @BracketValue28" & _
		 ", @BracketValue29" & _
		 ", @BracketValue30" & _
		 ")"

		' This overload names 72 columns, the 71 of the Function overload plus ID in third place,
		' and the caller chooses the key value. No identity is read back and nothing is returned,
		' so a caller that needs the ID must already hold it. The same alignment rule applies: ID
		' must keep the same position in the column list and in VALUES.
		Try
			' As in the other overload, each call builds and owns its own connection, and the
			' Using disposes it even when a step throws.
			Using oSqlConnection As New SqlClient.SqlConnection( _
			 Settings.RmsConnectionString)
				' Opening can fail on a bad connection string or an unreachable server. That
				' failure is wrapped by the Catch below.
				oSqlConnection.Open()

				' There is only one statement here, so the command and connection lifetimes need
				' nothing beyond this block.
				Using oSqlCommand As New SqlClient.SqlCommand(SQL, oSqlConnection)
					' Same 15-second limit as the other overload.
					oSqlCommand.CommandTimeout = 15
					oSqlCommand.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
					oSqlCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' The only binding missing from the other overload. Its name must match the
					' @ID placeholder added to the VALUES list.
					oSqlCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					oSqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					oSqlCommand.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
					oSqlCommand.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
					oSqlCommand.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
					oSqlCommand.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
					oSqlCommand.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
					oSqlCommand.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
					oSqlCommand.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
					oSqlCommand.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
					oSqlCommand.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
					oSqlCommand.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
					oSqlCommand.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
					oSqlCommand.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
					oSqlCommand.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
					oSqlCommand.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
					oSqlCommand.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
					' Code keeps its place between Bracket10 and Bracket11, though binding by name
					' makes its position in this list irrelevant.
					oSqlCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					oSqlCommand.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
					oSqlCommand.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
					' Bracket11 to Bracket30 are bound with the same Money type as the earlier
					' brackets, so each keeps at most four decimal places.
					oSqlCommand.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
					oSqlCommand.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
					oSqlCommand.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
					oSqlCommand.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
					oSqlCommand.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
					oSqlCommand.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
					oSqlCommand.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
					oSqlCommand.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
					oSqlCommand.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
					oSqlCommand.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
					oSqlCommand.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
					oSqlCommand.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
					oSqlCommand.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
					oSqlCommand.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
					oSqlCommand.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
					oSqlCommand.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
					oSqlCommand.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
					oSqlCommand.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
					oSqlCommand.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
					oSqlCommand.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
					' BracketValue01 to BracketValue30 close the list. As with the brackets, there
					' is no BracketValue00.
					oSqlCommand.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
					oSqlCommand.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
					oSqlCommand.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
					oSqlCommand.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
					oSqlCommand.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
					oSqlCommand.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
					oSqlCommand.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
					oSqlCommand.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
					oSqlCommand.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
					oSqlCommand.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
					oSqlCommand.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
					oSqlCommand.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
					oSqlCommand.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
					oSqlCommand.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
					oSqlCommand.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
					oSqlCommand.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
					oSqlCommand.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
					oSqlCommand.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
					oSqlCommand.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
					oSqlCommand.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
					oSqlCommand.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
					oSqlCommand.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
					oSqlCommand.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
					oSqlCommand.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
					oSqlCommand.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
					oSqlCommand.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
					oSqlCommand.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
					oSqlCommand.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
					oSqlCommand.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
					oSqlCommand.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30
					' A rejected insert surfaces here as an exception and is wrapped by the Catch
					' below. The count of affected rows is not read.
					oSqlCommand.ExecuteNonQuery()
				End Using

				' Closes the connection before disposal, the same way as the Function overload.
				oSqlConnection.Close()
			End Using

		Catch oEx As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so it is not turned into an
			' ApplicationException.
			Throw
		Catch oEx As Exception
			' The wrapper carries the same message prefix as the Function overload, and the
			' original exception is kept as InnerException.
			Throw New ApplicationException( _
			 "clsDbTax.Insert" & _
			 ": Error inserting record to table ""Tax"": " & _
			 oEx.Message, _
			 oEx _
			)

		End Try

	End Sub
	'----------------------------------------------------------------------------------------------------

End Class
