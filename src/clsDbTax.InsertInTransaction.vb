' Inserts one row into the Tax table of a SQL Server database through a connection and transaction
' that the caller owns and has already opened, using two overloads of Insert that share one column
' layout. The first overload lets the database choose ID, then reads that ID back with a second
' command on the same connection and transaction and returns it as an Integer. The second overload
' writes an ID chosen by the caller and returns nothing. Both overloads build a fixed
' parameterized INSERT, bind each argument to a typed parameter and run it with a 15-second
' timeout. Any failure other than a thread abort is wrapped in an ApplicationException. Commit and
' rollback are left to the caller.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTax

#Region "Insert"

    ' Insert  values into the Tax table in the local database.
    ' Returns: Integer - ID of the newly created Tax.
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal decFixedAmount As Decimal, ByVal intHQID As Integer, ByVal strDescription As String, _
     ByVal sngPercentage As Single, ByVal blnUsePartialDollar As Boolean, ByVal decItemMaximum As Decimal, ByVal blnIncludePreviousTax As Boolean, _
     ByVal decBracket00 As Decimal, ByVal decBracket01 As Decimal, ByVal decBracket02 As Decimal, ByVal decBracket03 As Decimal, ByVal decBracket04 As Decimal, _
     ByVal decBracket05 As Decimal, ByVal decBracket06 As Decimal, ByVal decBracket07 As Decimal, ByVal decBracket08 As Decimal, ByVal decBracket09 As Decimal, _
     ByVal decBracket10 As Decimal, ByVal strCode As String, ByVal decItemMinimum As Decimal, ByVal blnApplyOverMinimum As Boolean, _
     ByVal decBracket11 As Decimal, ByVal decBracket12 As Decimal, ByVal decBracket13 As Decimal, ByVal decBracket14 As Decimal, ByVal decBracket15 As Decimal, _
     ByVal decBracket16 As Decimal, ByVal decBracket17 As Decimal, ByVal decBracket18 As Decimal, ByVal decBracket19 As Decimal, ByVal decBracket20 As Decimal, _
     ByVal decBracket21 As Decimal, ByVal decBracket22 As Decimal, ByVal decBracket23 As Decimal, ByVal decBracket24 As Decimal, ByVal decBracket25 As Decimal, _
     ByVal decBracket26 As Decimal, ByVal decBracket27 As Decimal, ByVal decBracket28 As Decimal, ByVal decBracket29 As Decimal, ByVal decBracket30 As Decimal, _
     ByVal decBracketValue01 As Decimal, ByVal decBracketValue02 As Decimal, ByVal decBracketValue03 As Decimal, ByVal decBracketValue04 As Decimal, ByVal decBracketValue05 As Decimal, _
     ByVal decBracketValue06 As Decimal, ByVal decBracketValue07 As Decimal, ByVal decBracketValue08 As Decimal, ByVal decBracketValue09 As Decimal, ByVal decBracketValue10 As Decimal, _
     ByVal decBracketValue11 As Decimal, ByVal decBracketValue12 As Decimal, ByVal decBracketValue13 As Decimal, ByVal decBracketValue14 As Decimal, ByVal decBracketValue15 As Decimal, _
     ByVal decBracketValue16 As Decimal, ByVal decBracketValue17 As Decimal, ByVal decBracketValue18 As Decimal, ByVal decBracketValue19 As Decimal, ByVal decBracketValue20 As Decimal, _
     ByVal decBracketValue21 As Decimal, ByVal decBracketValue22 As Decimal, ByVal decBracketValue23 As Decimal, ByVal decBracketValue24 As Decimal, ByVal decBracketValue25 As Decimal, _
     ByVal decBracketValue26 As Decimal, ByVal decBracketValue27 As Decimal, ByVal decBracketValue28 As Decimal, ByVal decBracketValue29 As Decimal, ByVal decBracketValue30 As Decimal) _
     As Integer

        ' The INSERT and the identity read share this one Try, so a failure in either command
        ' reaches the caller as the same wrapped "Error inserting record" exception. Nothing here
        ' rolls back stTransaction; after a failure the transaction stays open with whatever it
        ' already held, and the caller must decide whether to roll it back.
        Try
            ' The identity field ID does NOT need to be inserted.
            Const cstrSqlInsertCommand As String = _
                "INSERT INTO [Tax] (" & _
                "[FixedAmount], [HQID], [Description], " & _
                "[Percentage], [UsePartialDollar], [ItemMaximum], " & _
                  "[IncludePreviousTax], [Bracket00], [Bracket01], " & _
                  "[Bracket02], [Bracket03], [Bracket04], " & _
                  "[Bracket05], [Bracket06], [Bracket07], " & _
                  "[Bracket08], [Bracket09], [Bracket10], " & _
                  "[Code], [ItemMinimum], [ApplyOverMinimum], " & _
                  "[Bracket11], [Bracket12], [Bracket13], " & _
                  "[Bracket14], [Bracket15], [Bracket16], " & _
                  "[Bracket17], [Bracket18], [Bracket19], " & _
                  "[Bracket20], [Bracket21], [Bracket22], " & _
                  "[Bracket23], [Bracket24], [Bracket25], " & _
                  "[Bracket26], [Bracket27], [Bracket28], " & _
                  "[Bracket29], [Bracket30], [BracketValue01], " & _
                  "[BracketValue02], [BracketValue03], [BracketValue04], " & _
                  "[BracketValue05], [BracketValue06], [BracketValue07], " & _
                  "[BracketValue08], [BracketValue09], [BracketValue10], " & _
                  "[BracketValue11], [BracketValue12], [BracketValue13], " & _
                  "[BracketValue14], [BracketValue15], [BracketValue16], " & _
                  "[BracketValue17], [BracketValue18], [BracketValue19], " & _
                  "[BracketValue20], [BracketValue21], [BracketValue22], " & _
                  "[BracketValue23], [BracketValue24], [BracketValue25], " & _
                  "[BracketValue26], [BracketValue27], [BracketValue28], " & _
                  "[BracketValue29], [BracketValue30]) VALUES (" & _
                  "@FixedAmount, @HQID, @Description, " & _
                  "@Percentage, @UsePartialDollar, @ItemMaximum, " & _
                  "@IncludePreviousTax, @Bracket00, @Bracket01, " & _
                  "@Bracket02, @Bracket03, @Bracket04, " & _
                  "@Bracket05, @Bracket06, @Bracket07, " & _
                  "@Bracket08, @Bracket09, @Bracket10, " & _
                  "@Code, @ItemMinimum, @ApplyOverMinimum, " & _
                  "@Bracket11, @Bracket12, @Bracket13, " & _
                  "@Bracket14, @Bracket15, @Bracket16, " & _
                  "@Bracket17, @Bracket18, @Bracket19, " & _
                  "@Bracket20, @Bracket21, @Bracket22, " & _
                  "@Bracket23, @Bracket24, @Bracket25, " & _
                  "@Bracket26, @Bracket27, @Bracket28, " & _
                  "@Bracket29, @Bracket30, @BracketValue01, " & _
                  "@BracketValue02, @BracketValue03, @BracketValue04, " & _
                  "@BracketValue05, @BracketValue06, @BracketValue07, " & _
                  "@BracketValue08, @BracketValue09, @BracketValue10, " & _
                  "@BracketValue11, @BracketValue12, @BracketValue13, " & _
                  "@BracketValue14, @BracketValue15, @BracketValue16, " & _
                  "@BracketValue17, @BracketValue18, @BracketValue19, " & _
                  "@BracketValue20, @BracketValue21, @BracketValue22, " & _
                  "@BracketValue23, @BracketValue24, @BracketValue25, " & _
                  "@BracketValue26, @BracketValue27, @BracketValue28, " & _
                  "@BracketValue29, @BracketValue30)"

            ' The command is enlisted in stTransaction explicitly. SqlClient requires a command on
            ' a connection with a pending local transaction to carry that same transaction object,
            ' and it throws InvalidOperationException on execution otherwise. Passing Nothing is
            ' only valid when no transaction is open on scConnection. The connection must already
            ' be open; Using disposes only the command, never the connection.
            Using cmdSqlCommand As New SqlCommand(cstrSqlInsertCommand, _
             scConnection, stTransaction)
                ' CommandTimeout is in seconds, and 15 is half of SqlCommand's default of 30. If
                ' the INSERT runs longer, for example while blocked by another session's locks on
                ' Tax, a timeout SqlException is raised and wrapped by the Catch below.
                cmdSqlCommand.CommandTimeout = 15
                ' Parameters are matched to the @names in the SQL text by name, not by position,
                ' so the order of Add calls need not follow the VALUES list. Every placeholder
                ' still needs its own Add, or execution fails with a
                ' must-declare-the-scalar-variable error. Money maps the Decimal onto SQL Server
                ' money, which keeps four decimal places.
                cmdSqlCommand.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
                ' HQID is bound as a plain Int with no range or existence check, so any Integer,
                ' including zero or a negative, goes to the database as given.
                cmdSqlCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' NVarChar without a size lets SqlClient size the parameter from the string's
                ' length. A Nothing strDescription is not stored as NULL: SqlClient treats a
                ' parameter whose Value is Nothing as not supplied, and the statement then fails
                ' with an error that the Catch wraps.
                cmdSqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' Real is SQL Server's 4-byte floating type and matches the Single argument. The
                ' percentage is therefore stored in binary floating point; a value such as 7.1 is
                ' kept as the nearest Single, not as an exact decimal.
                cmdSqlCommand.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
                ' Bit stores True as 1 and False as 0; the same mapping applies to
                ' IncludePreviousTax and ApplyOverMinimum.
                cmdSqlCommand.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
                cmdSqlCommand.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
                cmdSqlCommand.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
                ' Bracket amounts run from Bracket00 to Bracket30, which is 31 columns, while
                ' BracketValue runs from 01 to 30, which is 30 columns. Each one is bound as an
                ' independent money value, and no ordering between them is checked here.
                cmdSqlCommand.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
                cmdSqlCommand.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
                cmdSqlCommand.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
                cmdSqlCommand.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
                cmdSqlCommand.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
                cmdSqlCommand.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
                cmdSqlCommand.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
                cmdSqlCommand.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
                cmdSqlCommand.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
                cmdSqlCommand.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
                cmdSqlCommand.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
                ' Code follows Bracket10 only because that is where it sits in the column list.
                ' Binding is by name, so moving this line would not change the row; it has the
                ' same Nothing rule as Description.
                cmdSqlCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                ' ItemMinimum is passed through unchecked against ItemMaximum, so a minimum larger
                ' than the maximum is written as given.
                cmdSqlCommand.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
                cmdSqlCommand.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
                ' The Bracket sequence resumes at 11 after the Code, ItemMinimum and
                ' ApplyOverMinimum group, in the same order as the column list. Keeping the text
                ' and these lines in the same order makes a missing pair easy to spot.
                cmdSqlCommand.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
                cmdSqlCommand.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
                cmdSqlCommand.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
                cmdSqlCommand.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
                cmdSqlCommand.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
                cmdSqlCommand.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
                cmdSqlCommand.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
                cmdSqlCommand.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
                cmdSqlCommand.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
                cmdSqlCommand.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
                cmdSqlCommand.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
                cmdSqlCommand.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
                cmdSqlCommand.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
                cmdSqlCommand.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
                cmdSqlCommand.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
                cmdSqlCommand.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
                cmdSqlCommand.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
                cmdSqlCommand.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
                cmdSqlCommand.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
                cmdSqlCommand.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
                ' BracketValue01 to BracketValue30 are also money. Together with the seven leading
                ' fields, the 31 brackets and the three middle fields, the statement names 71
                ' columns, and each needs one parameter.
                cmdSqlCommand.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
                cmdSqlCommand.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
                cmdSqlCommand.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
                cmdSqlCommand.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
                cmdSqlCommand.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
                cmdSqlCommand.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
                cmdSqlCommand.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
                cmdSqlCommand.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
                cmdSqlCommand.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
                cmdSqlCommand.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
                cmdSqlCommand.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
                cmdSqlCommand.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
                cmdSqlCommand.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
                cmdSqlCommand.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
                cmdSqlCommand.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
                cmdSqlCommand.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
                cmdSqlCommand.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
                cmdSqlCommand.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
                cmdSqlCommand.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
                cmdSqlCommand.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
                cmdSqlCommand.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
                cmdSqlCommand.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
                cmdSqlCommand.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
                cmdSqlCommand.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
                cmdSqlCommand.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
                cmdSqlCommand.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
                cmdSqlCommand.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
                cmdSqlCommand.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
                cmdSqlCommand.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
                ' This is the last of the 71 parameters; each placeholder in cstrSqlInsertCommand
                ' now has exactly one value.
                cmdSqlCommand.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30

                ' ExecuteNonQuery sends the INSERT inside stTransaction, and the affected-row
                ' count it returns is ignored. A constraint or unique-index violation throws here
                ' and jumps to the Catch, so no identity read follows a failed insert.
                cmdSqlCommand.ExecuteNonQuery()
            End Using
            ' Realistically, if we get an error we're in very deep doo-doo - 
            ' not necessarily the fault of the record itself. Connection failures, 
            ' attempted violations of unique indexes etc.

            ' No errors?
            ' Now get the ID of the newly-created record.
            Const cstrSqlSelectNewID As String = "SELECT @@Identity"

            ' SELECT @@Identity returns the last identity value generated in this connection's
            ' session. Running it on the same connection and transaction straight after the INSERT
            ' makes it report the ID just given to the new Tax row. Any other insert into an
            ' identity table on this connection in between would change what it returns, so the
            ' two commands must stay back to back.
            Using cmdSqlCommand As New SqlCommand(cstrSqlSelectNewID, scConnection, stTransaction)
                ' This uses the same 15-second limit as the INSERT; a timeout here is also
                ' reported as an insert error, even though the row may already exist inside the
                ' open transaction.
                cmdSqlCommand.CommandTimeout = 15

                ' SQL Server types @@Identity as numeric, so ExecuteScalar returns a boxed
                ' Decimal, which CInt converts; for example, 42D becomes 42. A value above
                ' Integer.MaxValue raises OverflowException, and a NULL result comes back as
                ' DBNull and fails the cast; both are wrapped below. Returning inside Using still
                ' disposes the command.
                Return CInt(cmdSqlCommand.ExecuteScalar())
            End Using
        Catch exError As System.Threading.ThreadAbortException
            ' ThreadAbortException is caught first and rethrown unchanged, so an abort is not
            ' turned into an ApplicationException. The runtime would re-raise it at the end of the
            ' catch anyway, but Throw keeps the original stack trace. This clause must stay ahead
            ' of the general Exception clause, which would otherwise catch it first.
            Throw
        Catch exError As Exception
            ' Every other failure, including SqlException from either command, is wrapped with the
            ' method and table named in the message and the original kept as InnerException.
            ' Callers see one exception type and must read InnerException for details such as the
            ' SQL error number.
            Throw New ApplicationException("clsDbTax.Insert: Error inserting record" & _
            " to table ""Tax"": " & exError.Message, exError)
        End Try

    End Function
    ' Insert  values into the Tax table in the local database supplying the Tax's ID value.
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal decFixedAmount As Decimal, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, _
     ByVal sngPercentage As Single, ByVal blnUsePartialDollar As Boolean, ByVal decItemMaximum As Decimal, ByVal blnIncludePreviousTax As Boolean, _
     ByVal decBracket00 As Decimal, ByVal decBracket01 As Decimal, ByVal decBracket02 As Decimal, ByVal decBracket03 As Decimal, ByVal decBracket04 As Decimal, _
     ByVal decBracket05 As Decimal, ByVal decBracket06 As Decimal, ByVal decBracket07 As Decimal, ByVal decBracket08 As Decimal, ByVal decBracket09 As Decimal, _
     ByVal decBracket10 As Decimal, ByVal strCode As String, ByVal decItemMinimum As Decimal, ByVal blnApplyOverMinimum As Boolean, _
     ByVal decBracket11 As Decimal, ByVal decBracket12 As Decimal, ByVal decBracket13 As Decimal, ByVal decBracket14 As Decimal, ByVal decBracket15 As Decimal, _
     ByVal decBracket16 As Decimal, ByVal decBracket17 As Decimal, ByVal decBracket18 As Decimal, ByVal decBracket19 As Decimal, ByVal decBracket20 As Decimal, _
     ByVal decBracket21 As Decimal, ByVal decBracket22 As Decimal, ByVal decBracket23 As Decimal, ByVal decBracket24 As Decimal, ByVal decBracket25 As Decimal, _
     ByVal decBracket26 As Decimal, ByVal decBracket27 As Decimal, ByVal decBracket28 As Decimal, ByVal decBracket29 As Decimal, ByVal decBracket30 As Decimal, _
     ByVal decBracketValue01 As Decimal, ByVal decBracketValue02 As Decimal, ByVal decBracketValue03 As Decimal, ByVal decBracketValue04 As Decimal, ByVal decBracketValue05 As Decimal, _
     ByVal decBracketValue06 As Decimal, ByVal decBracketValue07 As Decimal, ByVal decBracketValue08 As Decimal, ByVal decBracketValue09 As Decimal, ByVal decBracketValue10 As Decimal, _
     ByVal decBracketValue11 As Decimal, ByVal decBracketValue12 As Decimal, ByVal decBracketValue13 As Decimal, ByVal decBracketValue14 As Decimal, ByVal decBracketValue15 As Decimal, _
     ByVal decBracketValue16 As Decimal, ByVal decBracketValue17 As Decimal, ByVal decBracketValue18 As Decimal, ByVal decBracketValue19 As Decimal, ByVal decBracketValue20 As Decimal, _
     ByVal decBracketValue21 As Decimal, ByVal decBracketValue22 As Decimal, ByVal decBracketValue23 As Decimal, ByVal decBracketValue24 As Decimal, ByVal decBracketValue25 As Decimal, _
     ByVal decBracketValue26 As Decimal, ByVal decBracketValue27 As Decimal, ByVal decBracketValue28 As Decimal, ByVal decBracketValue29 As Decimal, ByVal decBracketValue30 As Decimal)

        ' This overload has the same error handling as the ID-returning one, but there is no
        ' identity read, because the caller already supplies the key in intID.
        Try
            ' The column list is the first overload's list with ID inserted after HQID, for 72
            ' columns in all. If ID is an identity column, as the first overload's comment says,
            ' SQL Server rejects an explicit value unless IDENTITY_INSERT is ON for Tax in this
            ' session. Nothing here turns it on, so that setting is a precondition for the caller.
            Const cstrSqlInsertCommand As String = _
                "INSERT INTO [Tax] (" & _
                "[FixedAmount], [HQID], [ID], [Description], " & _
                "[Percentage], [UsePartialDollar], [ItemMaximum], " & _
                  "[IncludePreviousTax], [Bracket00], [Bracket01], " & _
                  "[Bracket02], [Bracket03], [Bracket04], " & _
                  "[Bracket05], [Bracket06], [Bracket07], " & _
                  "[Bracket08], [Bracket09], [Bracket10], " & _
                  "[Code], [ItemMinimum], [ApplyOverMinimum], " & _
                  "[Bracket11], [Bracket12], [Bracket13], " & _
                  "[Bracket14], [Bracket15], [Bracket16], " & _
                  "[Bracket17], [Bracket18], [Bracket19], " & _
                  "[Bracket20], [Bracket21], [Bracket22], " & _
                  "[Bracket23], [Bracket24], [Bracket25], " & _
                  "[Bracket26], [Bracket27], [Bracket28], " & _
                  "[Bracket29], [Bracket30], [BracketValue01], " & _
                  "[BracketValue02], [BracketValue03], [BracketValue04], " & _
                  "[BracketValue05], [BracketValue06], [BracketValue07], " & _
                  "[BracketValue08], [BracketValue09], [BracketValue10], " & _
                  "[BracketValue11], [BracketValue12], [BracketValue13], " & _
                  "[BracketValue14], [BracketValue15], [BracketValue16], " & _
                  "[BracketValue17], [BracketValue18], [BracketValue19], " & _
                  "[BracketValue20], [BracketValue21], [BracketValue22], " & _
                  "[BracketValue23], [BracketValue24], [BracketValue25], " & _
                  "[BracketValue26], [BracketValue27], [BracketValue28], " & _
                  "[BracketValue29], [BracketValue30]) VALUES (" & _
                  "@FixedAmount, @HQID, @ID, @Description, " & _
                  "@Percentage, @UsePartialDollar, @ItemMaximum, " & _
                  "@IncludePreviousTax, @Bracket00, @Bracket01, " & _
                  "@Bracket02, @Bracket03, @Bracket04, " & _
                  "@Bracket05, @Bracket06, @Bracket07, " & _
                  "@Bracket08, @Bracket09, @Bracket10, " & _
                  "@Code, @ItemMinimum, @ApplyOverMinimum, " & _
                  "@Bracket11, @Bracket12, @Bracket13, " & _
                  "@Bracket14, @Bracket15, @Bracket16, " & _
                  "@Bracket17, @Bracket18, @Bracket19, " & _
                  "@Bracket20, @Bracket21, @Bracket22, " & _
                  "@Bracket23, @Bracket24, @Bracket25, " & _
                  "@Bracket26, @Bracket27, @Bracket28, " & _
                  "@Bracket29, @Bracket30, @BracketValue01, " & _
                  "@BracketValue02, @BracketValue03, @BracketValue04, " & _
                  "@BracketValue05, @BracketValue06, @BracketValue07, " & _
                  "@BracketValue08, @BracketValue09, @BracketValue10, " & _
                  "@BracketValue11, @BracketValue12, @BracketValue13, " & _
                  "@BracketValue14, @BracketValue15, @BracketValue16, " & _
                  "@BracketValue17, @BracketValue18, @BracketValue19, " & _
                  "@BracketValue20, @BracketValue21, @BracketValue22, " & _
                  "@BracketValue23, @BracketValue24, @BracketValue25, " & _
                  "@BracketValue26, @BracketValue27, @BracketValue28, " & _
                  "@BracketValue29, @BracketValue30)"

            ' The transaction rules from the first overload apply here: stTransaction must be the
            ' connection's pending transaction, or Nothing when none is open. The connection is
            ' used as given and is never opened or closed.
            Using cmdSqlCommand As New SqlCommand(cstrSqlInsertCommand, scConnection, stTransaction)
                ' Fifteen seconds, matching the first overload, so both paths fail on a timeout
                ' after the same delay.
                cmdSqlCommand.CommandTimeout = 15
                cmdSqlCommand.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
                cmdSqlCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' @ID is the only parameter this overload adds. intID is written as given, with no
                ' check against existing rows, so a duplicate on a primary key or unique index
                ' raises a SqlException that is wrapped below.
                cmdSqlCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Description keeps the first overload's rules: the size comes from the string,
                ' and a Nothing value counts as an unsupplied parameter and fails the statement.
                cmdSqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' Percentage is again a 4-byte Real, so the stored value is the nearest Single to
                ' the argument.
                cmdSqlCommand.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
                cmdSqlCommand.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
                cmdSqlCommand.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
                cmdSqlCommand.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
                cmdSqlCommand.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
                cmdSqlCommand.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
                cmdSqlCommand.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
                cmdSqlCommand.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
                cmdSqlCommand.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
                cmdSqlCommand.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
                cmdSqlCommand.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
                cmdSqlCommand.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
                cmdSqlCommand.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
                cmdSqlCommand.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
                cmdSqlCommand.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
                ' Code is bound by name here too, so its position between Bracket10 and
                ' ItemMinimum only mirrors the column list.
                cmdSqlCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmdSqlCommand.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
                cmdSqlCommand.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
                cmdSqlCommand.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
                cmdSqlCommand.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
                cmdSqlCommand.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
                cmdSqlCommand.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
                cmdSqlCommand.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
                cmdSqlCommand.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
                cmdSqlCommand.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
                cmdSqlCommand.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
                cmdSqlCommand.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
                cmdSqlCommand.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
                cmdSqlCommand.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
                cmdSqlCommand.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
                cmdSqlCommand.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
                cmdSqlCommand.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
                cmdSqlCommand.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
                cmdSqlCommand.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
                cmdSqlCommand.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
                cmdSqlCommand.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
                cmdSqlCommand.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
                cmdSqlCommand.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
                ' The BracketValue series starts at 01, as in the first overload; there are 30 of
                ' them against 31 Bracket columns.
                cmdSqlCommand.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
                cmdSqlCommand.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
                cmdSqlCommand.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
                cmdSqlCommand.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
                cmdSqlCommand.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
                cmdSqlCommand.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
                cmdSqlCommand.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
                cmdSqlCommand.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
                cmdSqlCommand.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
                cmdSqlCommand.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
                cmdSqlCommand.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
                cmdSqlCommand.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
                cmdSqlCommand.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
                cmdSqlCommand.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
                cmdSqlCommand.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
                cmdSqlCommand.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
                cmdSqlCommand.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
                cmdSqlCommand.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
                cmdSqlCommand.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
                cmdSqlCommand.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
                cmdSqlCommand.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
                cmdSqlCommand.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
                cmdSqlCommand.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
                cmdSqlCommand.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
                cmdSqlCommand.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
                cmdSqlCommand.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
                cmdSqlCommand.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
                cmdSqlCommand.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
                cmdSqlCommand.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
                ' This is the last of the 72 parameters; the count is one more than the first
                ' overload's because of @ID.
                cmdSqlCommand.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30

                ' The affected-row count is ignored here as well. No ID is read back, since the
                ' row's key is intID itself, which is why this overload is a Sub.
                cmdSqlCommand.ExecuteNonQuery()

            End Using
        Catch exError As System.Threading.ThreadAbortException
            ' The abort is rethrown unwrapped for the same reason as in the first overload, and
            ' this clause must likewise stay before the general Exception clause.
            Throw
        Catch exError As Exception
            ' The message is the same as the first overload's, so the text alone does not show
            ' which overload failed; the wrapped InnerException carries the underlying
            ' SqlException or InvalidOperationException.
            Throw New ApplicationException("clsDbTax.Insert: Error inserting record" & _
            " to table ""Tax"": " & exError.Message, exError)
        End Try

    End Sub
#End Region

End Class
