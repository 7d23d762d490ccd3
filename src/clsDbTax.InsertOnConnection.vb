' Writes one row into the SQL Server Tax table through parameterized INSERT statements run on a
' connection the caller supplies. Two Insert overloads do this and differ only in whether the
' caller provides the ID column. The overload without an ID lets the database assign it, then
' reads the new identity back with a second command on the same connection, so both commands must
' run on that same open connection in that order. The overload with an ID writes the given value
' and returns nothing. Both rethrow any failure except a thread abort as an ApplicationException
' that carries the original as its inner exception, and neither opens or closes the connection.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTax

#Region "Create (Insert)"

    ''' <summary>
    ''' Inserts one Tax row whose ID the database generates, and returns that ID. It takes 72
    ''' arguments: the connection plus one value for each of the 71 columns, in the same order as
    ''' the column list below. Because most values are positional Decimals, swapping two brackets at
    ''' a call site still compiles and stores them in the wrong columns. The connection must already
    ''' be open, since neither command opens it.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal decFixedAmount As Decimal, ByVal intHQID As Integer, ByVal strDescription As String, ByVal sngPercentage As Single, ByVal blnUsePartialDollar As Boolean, ByVal decItemMaximum As Decimal, ByVal blnIncludePreviousTax As Boolean, ByVal decBracket00 As Decimal, ByVal decBracket01 As Decimal, ByVal decBracket02 As Decimal, ByVal decBracket03 As Decimal, ByVal decBracket04 As Decimal, ByVal decBracket05 As Decimal, ByVal decBracket06 As Decimal, ByVal decBracket07 As Decimal, ByVal decBracket08 As Decimal, ByVal decBracket09 As Decimal, ByVal decBracket10 As Decimal, ByVal strCode As String, ByVal decItemMinimum As Decimal, ByVal blnApplyOverMinimum As Boolean, ByVal decBracket11 As Decimal, ByVal decBracket12 As Decimal, ByVal decBracket13 As Decimal, ByVal decBracket14 As Decimal, ByVal decBracket15 As Decimal, ByVal decBracket16 As Decimal, ByVal decBracket17 As Decimal, ByVal decBracket18 As Decimal, ByVal decBracket19 As Decimal, ByVal decBracket20 As Decimal, ByVal decBracket21 As Decimal, ByVal decBracket22 As Decimal, ByVal decBracket23 As Decimal, ByVal decBracket24 As Decimal, ByVal decBracket25 As Decimal, ByVal decBracket26 As Decimal, ByVal decBracket27 As Decimal, ByVal decBracket28 As Decimal, ByVal decBracket29 As Decimal, ByVal decBracket30 As Decimal, ByVal decBracketValue01 As Decimal, ByVal decBracketValue02 As Decimal, ByVal decBracketValue03 As Decimal, ByVal decBracketValue04 As Decimal, ByVal decBracketValue05 As Decimal, ByVal decBracketValue06 As Decimal, ByVal decBracketValue07 As Decimal, ByVal decBracketValue08 As Decimal, ByVal decBracketValue09 As Decimal, ByVal decBracketValue10 As Decimal, ByVal decBracketValue11 As Decimal, ByVal decBracketValue12 As Decimal, ByVal decBracketValue13 As Decimal, ByVal decBracketValue14 As Decimal, ByVal decBracketValue15 As Decimal, ByVal decBracketValue16 As Decimal, ByVal decBracketValue17 As Decimal, ByVal decBracketValue18 As Decimal, ByVal decBracketValue19 As Decimal, ByVal decBracketValue20 As Decimal, ByVal decBracketValue21 As Decimal, ByVal decBracketValue22 As Decimal, ByVal decBracketValue23 As Decimal, ByVal decBracketValue24 As Decimal, ByVal decBracketValue25 As Decimal, ByVal decBracketValue26 As Decimal, ByVal decBracketValue27 As Decimal, ByVal decBracketValue28 As Decimal, ByVal decBracketValue29 As Decimal, ByVal decBracketValue30 As Decimal) As Integer

        ' One Try covers both the INSERT and the identity read, so a failure in either surfaces
        ' with the same message. If the identity read fails after the INSERT succeeded, the row
        ' stays in the table, because nothing here rolls it back.
        Try

            ' Every value goes in through an @ parameter rather than being joined into the text,
            ' so quotes or other characters in Description or Code are stored as data, not parsed
            ' as SQL. The column list and the VALUES list must stay the same length and in
            ' matching order. Adding a column means adding it to both lists, to the method
            ' signature and as a parameter below.
            Dim strSQL As String = "INSERT INTO [Tax] ([FixedAmount], [HQID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30]) VALUES (@FixedAmount, @HQID, @Description, @Percentage, @UsePartialDollar, @ItemMaximum, @IncludePreviousTax, @Bracket00, @Bracket01, @Bracket02, @Bracket03, @Bracket04, @Bracket05, @Bracket06, @Bracket07, @Bracket08, @Bracket09, @Bracket10, @Code, @ItemMinimum, @ApplyOverMinimum, @Bracket11, @Bracket12, @Bracket13, @Bracket14, @Bracket15, @Bracket16, @Bracket17, @Bracket18, @Bracket19, @Bracket20, @Bracket21, @Bracket22, @Bracket23, @Bracket24, @Bracket25, @Bracket26, @Bracket27, @Bracket28, @Bracket29, @Bracket30, @BracketValue01, @BracketValue02, @BracketValue03, @BracketValue04, @BracketValue05, @BracketValue06, @BracketValue07, @BracketValue08, @BracketValue09, @BracketValue10, @BracketValue11, @BracketValue12, @BracketValue13, @BracketValue14, @BracketValue15, @BracketValue16, @BracketValue17, @BracketValue18, @BracketValue19, @BracketValue20, @BracketValue21, @BracketValue22, @BracketValue23, @BracketValue24, @BracketValue25, @BracketValue26, @BracketValue27, @BracketValue28, @BracketValue29, @BracketValue30)"

            ' The Using block disposes the command as soon as the INSERT finishes, before the
            ' identity command is created. Disposing a command does not close the connection, so
            ' the session holding the new identity is still there for the next step.
            Using cmdSql As New SqlCommand(strSQL, scConnection)
                ' Fifteen seconds, half the SqlCommand default of 30. If the server takes longer,
                ' a SqlException is thrown and wrapped by the handler below.
                cmdSql.CommandTimeout = 15
                ' Add parameters and values.
                cmdSql.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
                ' SqlClient binds these parameters by name, not by position, so the order of the
                ' Add calls need not follow the column list. Every @name in the VALUES clause
                ' still needs exactly one Add, or the server rejects the statement for a missing
                ' parameter.
                cmdSql.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' No size is given, so SqlClient sizes the NVarChar parameter from the string's
                ' length. If strDescription is Nothing, the parameter has no value and counts as
                ' not supplied, so the INSERT fails and is reported through the
                ' ApplicationException below rather than storing NULL.
                cmdSql.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' The Single goes to a SQL real column, which is the same 4-byte floating type. A
                ' percentage such as 7.3 is therefore stored as the nearest float value, not as an
                ' exact decimal.
                cmdSql.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
                ' Boolean maps to bit: True is stored as 1 and False as 0.
                cmdSql.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
                ' The money type holds four decimal places, so digits beyond the fourth are not
                ' kept. A value outside the money range makes the command fail.
                cmdSql.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
                cmdSql.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
                ' Bracket00 through Bracket10 sit between IncludePreviousTax and Code, both in the
                ' column list and in the signature, while Bracket11 onward come after
                ' ApplyOverMinimum. Call sites must mirror this split exactly.
                cmdSql.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
                cmdSql.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
                cmdSql.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
                cmdSql.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
                cmdSql.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
                cmdSql.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
                cmdSql.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
                cmdSql.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
                cmdSql.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
                cmdSql.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
                cmdSql.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
                ' Code is the 19th column and the 20th argument after the connection, so counting
                ' positions at a call site must include it. As with Description, passing Nothing
                ' here makes the INSERT fail rather than store NULL.
                cmdSql.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmdSql.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
                cmdSql.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
                cmdSql.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
                cmdSql.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
                cmdSql.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
                cmdSql.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
                cmdSql.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
                cmdSql.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
                cmdSql.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
                cmdSql.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
                cmdSql.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
                cmdSql.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
                cmdSql.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
                cmdSql.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
                cmdSql.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
                cmdSql.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
                cmdSql.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
                cmdSql.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
                cmdSql.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
                cmdSql.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
                cmdSql.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
                cmdSql.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
                ' The BracketValue series starts at 01 while the Bracket series starts at 00, so
                ' there are 31 Bracket columns but only 30 BracketValue columns. BracketValue01 is
                ' therefore the 42nd column, right after Bracket30 at 41.
                cmdSql.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
                cmdSql.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
                cmdSql.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
                cmdSql.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
                cmdSql.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
                cmdSql.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
                cmdSql.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
                cmdSql.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
                cmdSql.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
                cmdSql.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
                cmdSql.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
                cmdSql.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
                cmdSql.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
                cmdSql.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
                cmdSql.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
                cmdSql.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
                cmdSql.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
                cmdSql.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
                cmdSql.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
                cmdSql.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
                cmdSql.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
                cmdSql.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
                cmdSql.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
                cmdSql.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
                cmdSql.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
                cmdSql.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
                cmdSql.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
                cmdSql.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
                cmdSql.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
                cmdSql.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30

                ' The affected-row count returned here is ignored; success is assumed whenever no
                ' exception is raised. A constraint violation or value overflow raises a
                ' SqlException, which the handler below wraps.
                cmdSql.ExecuteNonQuery()

            End Using

            ' @@Identity returns the last identity value generated in this connection's session,
            ' in any scope, so it must run on the same connection straight after the INSERT. It is
            ' read by a separate command because the INSERT text returns nothing itself.
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                cmdIdentity.CommandTimeout = 15
                ' ExecuteScalar yields the identity as a Decimal because @@Identity is
                ' numeric(38,0); CInt turns, for example, 57D into 57. If no identity was
                ' generated in the session, the result is DBNull and CInt throws. An identity
                ' above 2147483647 throws an overflow instead. Both cases are wrapped below.
                Return CInt(cmdIdentity.ExecuteScalar)
            End Using

        Catch excThread As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged before the general handler can catch it, so
            ' callers still receive a ThreadAbortException rather than an ApplicationException
            ' wrapping one.
            Throw
        Catch exc As Exception
            ' Every other failure, such as a closed connection, a timeout or a value the server
            ' rejects, is rethrown as an ApplicationException. Its message is the fixed prefix
            ' followed by the original message, for example the prefix then the timeout text. The
            ' original exception is kept as InnerException, with its SQL error number and stack
            ' trace.
            Throw New ApplicationException("clsDbTax.Insert: Error inserting record to table ""Tax"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Inserts one Tax row with an ID chosen by the caller and returns nothing. It takes 73
    ''' arguments, the same as the other overload with intID added right after intHQID, so the
    ''' argument count alone decides which overload a call reaches. A duplicate ID, or any other
    ''' value the server rejects, surfaces as the ApplicationException below.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal decFixedAmount As Decimal, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, ByVal sngPercentage As Single, ByVal blnUsePartialDollar As Boolean, ByVal decItemMaximum As Decimal, ByVal blnIncludePreviousTax As Boolean, ByVal decBracket00 As Decimal, ByVal decBracket01 As Decimal, ByVal decBracket02 As Decimal, ByVal decBracket03 As Decimal, ByVal decBracket04 As Decimal, ByVal decBracket05 As Decimal, ByVal decBracket06 As Decimal, ByVal decBracket07 As Decimal, ByVal decBracket08 As Decimal, ByVal decBracket09 As Decimal, ByVal decBracket10 As Decimal, ByVal strCode As String, ByVal decItemMinimum As Decimal, ByVal blnApplyOverMinimum As Boolean, ByVal decBracket11 As Decimal, ByVal decBracket12 As Decimal, ByVal decBracket13 As Decimal, ByVal decBracket14 As Decimal, ByVal decBracket15 As Decimal, ByVal decBracket16 As Decimal, ByVal decBracket17 As Decimal, ByVal decBracket18 As Decimal, ByVal decBracket19 As Decimal, ByVal decBracket20 As Decimal, ByVal decBracket21 As Decimal, ByVal decBracket22 As Decimal, ByVal decBracket23 As Decimal, ByVal decBracket24 As Decimal, ByVal decBracket25 As Decimal, ByVal decBracket26 As Decimal, ByVal decBracket27 As Decimal, ByVal decBracket28 As Decimal, ByVal decBracket29 As Decimal, ByVal decBracket30 As Decimal, ByVal decBracketValue01 As Decimal, ByVal decBracketValue02 As Decimal, ByVal decBracketValue03 As Decimal, ByVal decBracketValue04 As Decimal, ByVal decBracketValue05 As Decimal, ByVal decBracketValue06 As Decimal, ByVal decBracketValue07 As Decimal, ByVal decBracketValue08 As Decimal, ByVal decBracketValue09 As Decimal, ByVal decBracketValue10 As Decimal, ByVal decBracketValue11 As Decimal, ByVal decBracketValue12 As Decimal, ByVal decBracketValue13 As Decimal, ByVal decBracketValue14 As Decimal, ByVal decBracketValue15 As Decimal, ByVal decBracketValue16 As Decimal, ByVal decBracketValue17 As Decimal, ByVal decBracketValue18 As Decimal, ByVal decBracketValue19 As Decimal, ByVal decBracketValue20 As Decimal, ByVal decBracketValue21 As Decimal, ByVal decBracketValue22 As Decimal, ByVal decBracketValue23 As Decimal, ByVal decBracketValue24 As Decimal, ByVal decBracketValue25 As Decimal, ByVal decBracketValue26 As Decimal, ByVal decBracketValue27 As Decimal, ByVal decBracketValue28 As Decimal, ByVal decBracketValue29 As Decimal, ByVal decBracketValue30 As Decimal)

        Try

            ' This is the same statement as in the other overload, with ID inserted as the third
            ' column, giving 72 columns. The two statements must be kept in step when a column is
            ' added or renamed.
            Dim strSQL As String = "INSERT INTO [Tax] ([FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30]) VALUES (@FixedAmount, @HQID, @ID, @Description, @Percentage, @UsePartialDollar, @ItemMaximum, @IncludePreviousTax, @Bracket00, @Bracket01, @Bracket02, @Bracket03, @Bracket04, @Bracket05, @Bracket06, @Bracket07, @Bracket08, @Bracket09, @Bracket10, @Code, @ItemMinimum, @ApplyOverMinimum, @Bracket11, @Bracket12, @Bracket13, @Bracket14, @Bracket15, @Bracket16, @Bracket17, @Bracket18, @Bracket19, @Bracket20, @Bracket21, @Bracket22, @Bracket23, @Bracket24, @Bracket25, @Bracket26, @Bracket27, @Bracket28, @Bracket29, @Bracket30, @BracketValue01, @BracketValue02, @BracketValue03, @BracketValue04, @BracketValue05, @BracketValue06, @BracketValue07, @BracketValue08, @BracketValue09, @BracketValue10, @BracketValue11, @BracketValue12, @BracketValue13, @BracketValue14, @BracketValue15, @BracketValue16, @BracketValue17, @BracketValue18, @BracketValue19, @BracketValue20, @BracketValue21, @BracketValue22, @BracketValue23, @BracketValue24, @BracketValue25, @BracketValue26, @BracketValue27, @BracketValue28, @BracketValue29, @BracketValue30)"

            Using cmdSql As New SqlCommand(strSQL, scConnection)
                cmdSql.CommandTimeout = 15
                ' Add parameters and values.
                cmdSql.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
                cmdSql.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' The caller's ID is written exactly as given. Nothing here checks for zero,
                ' negative or already-used values, so those cases fall to the table's own
                ' constraints.
                cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSql.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdSql.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
                cmdSql.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
                cmdSql.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
                cmdSql.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
                cmdSql.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
                cmdSql.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
                cmdSql.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
                cmdSql.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
                cmdSql.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
                cmdSql.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
                cmdSql.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
                cmdSql.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
                cmdSql.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
                cmdSql.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
                cmdSql.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
                cmdSql.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmdSql.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
                cmdSql.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
                cmdSql.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
                cmdSql.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
                cmdSql.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
                cmdSql.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
                cmdSql.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
                cmdSql.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
                cmdSql.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
                cmdSql.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
                cmdSql.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
                cmdSql.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
                cmdSql.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
                cmdSql.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
                cmdSql.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
                cmdSql.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
                cmdSql.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
                cmdSql.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
                cmdSql.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
                cmdSql.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
                cmdSql.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
                cmdSql.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
                cmdSql.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
                cmdSql.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
                cmdSql.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
                cmdSql.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
                cmdSql.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
                cmdSql.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
                cmdSql.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
                cmdSql.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
                cmdSql.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
                cmdSql.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
                cmdSql.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
                cmdSql.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
                cmdSql.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
                cmdSql.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
                cmdSql.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
                cmdSql.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
                cmdSql.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
                cmdSql.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
                cmdSql.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
                cmdSql.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
                cmdSql.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
                cmdSql.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
                cmdSql.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
                cmdSql.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
                cmdSql.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
                cmdSql.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
                cmdSql.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
                cmdSql.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
                cmdSql.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
                cmdSql.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30

                ' Unlike the other overload, no identity is read afterward, because the caller
                ' already knows the ID it supplied. The row count is ignored here too.
                cmdSql.ExecuteNonQuery()

            End Using

        Catch excThread As System.Threading.ThreadAbortException
            ' Only this exception type passes through unwrapped; everything else reaches the
            ' handler below.
            Throw
        Catch exc As Exception
            ' The message matches the other overload's word for word, so the text alone does not
            ' tell which Insert failed. The stack trace in InnerException and in the wrapper does
            ' show which one.
            Throw New ApplicationException("clsDbTax.Insert: Error inserting record to table ""Tax"": " & exc.Message, exc)
        End Try

    End Sub

#End Region

End Class
