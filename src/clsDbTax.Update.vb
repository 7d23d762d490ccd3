' Writes one row of the Tax table, keyed by ID, through three Update overloads that differ in how
' the values and the connection are supplied. The first and third take every column as a separate
' argument, bind each one to a typed SqlParameter and overwrite the whole row. The first opens and
' closes its own connection from Settings.RmsConnectionString, while the third runs on a
' connection the caller already holds open. The second builds its SET list from whatever
' SqlParameters the caller passes, so only those columns change. All three use a 15-second command
' timeout, let ThreadAbortException pass through unchanged, and wrap any other failure in an
' ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient
Partial Friend Class clsDbTax

    ''' <summary>
    ''' Too big to use the extensions
    ''' </summary>
    Friend Shared Sub Update(ByVal decFixedAmount As Decimal, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, ByVal sngPercentage As Single, ByVal blnUsePartialDollar As Boolean, ByVal decItemMaximum As Decimal, ByVal blnIncludePreviousTax As Boolean, ByVal decBracket00 As Decimal, ByVal decBracket01 As Decimal, ByVal decBracket02 As Decimal, ByVal decBracket03 As Decimal, ByVal decBracket04 As Decimal, ByVal decBracket05 As Decimal, ByVal decBracket06 As Decimal, ByVal decBracket07 As Decimal, ByVal decBracket08 As Decimal, ByVal decBracket09 As Decimal, ByVal decBracket10 As Decimal, ByVal strCode As String, ByVal decItemMinimum As Decimal, ByVal blnApplyOverMinimum As Boolean, ByVal decBracket11 As Decimal, ByVal decBracket12 As Decimal, ByVal decBracket13 As Decimal, ByVal decBracket14 As Decimal, ByVal decBracket15 As Decimal, ByVal decBracket16 As Decimal, ByVal decBracket17 As Decimal, ByVal decBracket18 As Decimal, ByVal decBracket19 As Decimal, ByVal decBracket20 As Decimal, ByVal decBracket21 As Decimal, ByVal decBracket22 As Decimal, ByVal decBracket23 As Decimal, ByVal decBracket24 As Decimal, ByVal decBracket25 As Decimal, ByVal decBracket26 As Decimal, ByVal decBracket27 As Decimal, ByVal decBracket28 As Decimal, ByVal decBracket29 As Decimal, ByVal decBracket30 As Decimal, ByVal decBracketValue01 As Decimal, ByVal decBracketValue02 As Decimal, ByVal decBracketValue03 As Decimal, ByVal decBracketValue04 As Decimal, ByVal decBracketValue05 As Decimal, ByVal decBracketValue06 As Decimal, ByVal decBracketValue07 As Decimal, ByVal decBracketValue08 As Decimal, ByVal decBracketValue09 As Decimal, ByVal decBracketValue10 As Decimal, ByVal decBracketValue11 As Decimal, ByVal decBracketValue12 As Decimal, ByVal decBracketValue13 As Decimal, ByVal decBracketValue14 As Decimal, ByVal decBracketValue15 As Decimal, ByVal decBracketValue16 As Decimal, ByVal decBracketValue17 As Decimal, ByVal decBracketValue18 As Decimal, ByVal decBracketValue19 As Decimal, ByVal decBracketValue20 As Decimal, ByVal decBracketValue21 As Decimal, ByVal decBracketValue22 As Decimal, ByVal decBracketValue23 As Decimal, ByVal decBracketValue24 As Decimal, ByVal decBracketValue25 As Decimal, ByVal decBracketValue26 As Decimal, ByVal decBracketValue27 As Decimal, ByVal decBracketValue28 As Decimal, ByVal decBracketValue29 As Decimal, ByVal decBracketValue30 As Decimal)

        ' Everything from building the SQL to running it sits in one Try, so a failure while
        ' opening the connection, binding a value or executing the statement reaches the caller
        ' through the same wrapper below.
        Try

            ' Every column listed here is overwritten, so a caller that means to change one field
            ' must still pass the current values of all the others, or they are replaced. The SET
            ' list and the Parameters.Add calls below must stay in step: a placeholder with no
            ' matching parameter makes the statement fail at execution. For a partial change, the
            ' ParamArray overload is the one that touches only the named columns.
            Dim strSQL As String = "UPDATE [Tax] SET [FixedAmount] = @FixedAmount, [HQID] = @HQID, [Description] = @Description, [Percentage] = @Percentage, [UsePartialDollar] = @UsePartialDollar, [ItemMaximum] = @ItemMaximum, [IncludePreviousTax] = @IncludePreviousTax, [Bracket00] = @Bracket00, [Bracket01] = @Bracket01, [Bracket02] = @Bracket02, [Bracket03] = @Bracket03, [Bracket04] = @Bracket04, [Bracket05] = @Bracket05, [Bracket06] = @Bracket06, [Bracket07] = @Bracket07, [Bracket08] = @Bracket08, [Bracket09] = @Bracket09, [Bracket10] = @Bracket10, [Code] = @Code, [ItemMinimum] = @ItemMinimum, [ApplyOverMinimum] = @ApplyOverMinimum, [Bracket11] = @Bracket11, [Bracket12] = @Bracket12, [Bracket13] = @Bracket13, [Bracket14] = @Bracket14, [Bracket15] = @Bracket15, [Bracket16] = @Bracket16, [Bracket17] = @Bracket17, [Bracket18] = @Bracket18, [Bracket19] = @Bracket19, [Bracket20] = @Bracket20, [Bracket21] = @Bracket21, [Bracket22] = @Bracket22, [Bracket23] = @Bracket23, [Bracket24] = @Bracket24, [Bracket25] = @Bracket25, [Bracket26] = @Bracket26, [Bracket27] = @Bracket27, [Bracket28] = @Bracket28, [Bracket29] = @Bracket29, [Bracket30] = @Bracket30, [BracketValue01] = @BracketValue01, [BracketValue02] = @BracketValue02, [BracketValue03] = @BracketValue03, [BracketValue04] = @BracketValue04, [BracketValue05] = @BracketValue05, [BracketValue06] = @BracketValue06, [BracketValue07] = @BracketValue07, [BracketValue08] = @BracketValue08, [BracketValue09] = @BracketValue09, [BracketValue10] = @BracketValue10, [BracketValue11] = @BracketValue11, [BracketValue12] = @BracketValue12, [BracketValue13] = @BracketValue13, [BracketValue14] = @BracketValue14, [BracketValue15] = @BracketValue15, [BracketValue16] = @BracketValue16, [BracketValue17] = @BracketValue17, [BracketValue18] = @BracketValue18, [BracketValue19] = @BracketValue19, [BracketValue20] = @BracketValue20, [BracketValue21] = @BracketValue21, [BracketValue22] = @BracketValue22, [BracketValue23] = @BracketValue23, [BracketValue24] = @BracketValue24, [BracketValue25] = @BracketValue25, [BracketValue26] = @BracketValue26, [BracketValue27] = @BracketValue27, [BracketValue28] = @BracketValue28, [BracketValue29] = @BracketValue29, [BracketValue30] = @BracketValue30 WHERE [ID] = @ID"

            ' The connection is created here and disposed by the Using block, so it is released
            ' even when Open or the command throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The command needs an open connection before it executes; if the server can't be
                ' reached, the exception from Open is wrapped by the general catch below like any
                ' other database error.
                scConnection.Open()
                ' The command is disposed at the end of its own Using, before the connection is
                ' closed, so the two are released in the reverse order of creation.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Fifteen seconds is half of the SqlCommand default of 30; a statement that
                    ' runs longer, for example while the row is locked by another transaction,
                    ' raises a timeout SqlException that ends up wrapped in the
                    ' ApplicationException.
                    scCommand.CommandTimeout = 15
                    ' @ID is added first although it comes last in the statement; SqlClient binds
                    ' parameters by name, so the order of these Add calls doesn't matter, only
                    ' that every placeholder has exactly one parameter.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' SQL Server's money type holds four decimal places and a range far narrower
                    ' than Decimal's, so each Decimal argument bound as Money here and below has
                    ' to fit that type.
                    scCommand.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
                    ' HQID is bound as a plain Int, the same type as the @ID key.
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' With no size given, SqlClient sizes the NVarChar parameter from the string
                    ' passed. A Nothing string leaves Value as Nothing, which SqlClient treats as
                    ' a parameter that was not supplied rather than as NULL, so the whole
                    ' statement fails and comes back wrapped.
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' Single maps directly onto SQL real; both are four-byte floating-point types.
                    scCommand.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
                    ' Bit parameters take the Boolean as it is; True is stored as 1 and False as
                    ' 0. The same holds for IncludePreviousTax and ApplyOverMinimum.
                    scCommand.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
                    scCommand.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
                    scCommand.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
                    ' Bracket00 through Bracket30 are 31 columns, while BracketValue runs only
                    ' from 01 to 30, so there is one more Bracket than BracketValue; all of them
                    ' are bound as Money.
                    scCommand.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
                    scCommand.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
                    scCommand.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
                    scCommand.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
                    scCommand.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
                    scCommand.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
                    scCommand.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
                    scCommand.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
                    scCommand.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
                    scCommand.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
                    scCommand.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
                    ' Code goes through the same NVarChar path as Description, so a Nothing value
                    ' fails the same way.
                    scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    scCommand.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
                    scCommand.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
                    ' Bracket11 onward follow Code, ItemMinimum and ApplyOverMinimum in the same
                    ' order as the SET list; since binding is by name this order is only for
                    ' comparing the two lists by eye.
                    scCommand.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
                    scCommand.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
                    scCommand.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
                    scCommand.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
                    scCommand.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
                    scCommand.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
                    scCommand.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
                    scCommand.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
                    scCommand.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
                    scCommand.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
                    scCommand.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
                    scCommand.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
                    scCommand.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
                    scCommand.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
                    scCommand.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
                    scCommand.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
                    scCommand.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
                    scCommand.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
                    scCommand.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
                    scCommand.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
                    ' The thirty BracketValue parameters close the list; counting @ID, this method
                    ' binds 72 parameters, which is the 71 columns of the SET list plus the key.
                    scCommand.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
                    scCommand.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
                    scCommand.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
                    scCommand.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
                    scCommand.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
                    scCommand.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
                    scCommand.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
                    scCommand.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
                    scCommand.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
                    scCommand.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
                    scCommand.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
                    scCommand.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
                    scCommand.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
                    scCommand.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
                    scCommand.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
                    scCommand.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
                    scCommand.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
                    scCommand.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
                    scCommand.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
                    scCommand.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
                    scCommand.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
                    scCommand.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
                    scCommand.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
                    scCommand.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
                    scCommand.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
                    scCommand.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
                    scCommand.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
                    scCommand.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
                    scCommand.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
                    scCommand.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30

                    ' The count of affected rows returned by ExecuteNonQuery is dropped, so an ID
                    ' with no matching row updates nothing and still returns normally; callers
                    ' can't tell a missing row from a successful update.
                    scCommand.ExecuteNonQuery()

                End Using ' scCommand 

                ' Closing here returns the connection before the Using ends; on an exception this
                ' line is skipped and the Using's Dispose closes it instead.
                scConnection.Close()

            End Using ' scConnection 

        Catch objException As System.Threading.ThreadAbortException
            ' ThreadAbortException is caught ahead of the general handler so it is rethrown as
            ' itself instead of being wrapped; Throw with no argument keeps the original stack
            ' trace.
            Throw
        Catch objException As Exception
            ' Any other exception, including SqlException from the server and timeouts, becomes an
            ' ApplicationException whose message is the method and table prefix followed by the
            ' original message; the original stays reachable as InnerException for callers that
            ' need the SQL error number or details.
            Throw New ApplicationException("clsDbTax.Update: Error updating record in table ""Tax"": " + objException.Message, objException)
        End Try

    End Sub

    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' The name check and the SQL building are inside the Try as well, so even a badly named
        ' parameter reaches the caller wrapped in the same ApplicationException as a database
        ' error.
        Try
            ' Collects one "[Column] = @Column" fragment per parameter, in the order the caller
            ' passed them.
            Dim lstCriteria As New List(Of String)
            ' A ParamArray called with no extra arguments gives an empty array, so this loop runs
            ' zero times; an explicit Nothing for the array instead throws here and is wrapped.
            For Each spParam As SqlParameter In aspParams
                ' The '@' check runs before any connection is opened, so a bad name fails without
                ' touching the database.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Because this throw is inside the Try, the caller sees it wrapped, with the
                    ' prefix "clsDbTax.Update: Error updating record in table "Tax": " in front of
                    ' this message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' The column name is the parameter name with leading '@' characters removed and
                ' put in brackets, so "@Percentage" yields "[Percentage] = @Percentage". TrimStart
                ' removes every leading '@', not just the first one.
                lstCriteria.Add("[" + spParam.ParameterName.TrimStart("@"c) + "] = " + spParam.ParameterName)
            Next
            ' With parameters @Percentage and @Code the statement is "UPDATE [Tax] SET
            ' [Percentage] = @Percentage, [Code] = @Code WHERE [ID] = @ID". With none the SET list
            ' is empty, the text is not valid SQL, and the server's error comes back wrapped. A
            ' caller parameter named @ID, or two with the same name, declares one name twice and
            ' fails as well.
            Dim strSQL As String = "UPDATE [Tax] SET " + String.Join(", ", lstCriteria.ToArray) + " WHERE [ID] = @ID"

            ' Connection handling matches the first overload: created, opened and disposed here,
            ' independent of any connection the caller holds.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Same 15-second limit as the other overloads.
                    scCommand.CommandTimeout = 15
                    ' @ID is the only value this method binds itself; it is added before the
                    ' caller's parameters, which only matters for the duplicate-name case above.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange puts the caller's own SqlParameter objects into this command's
                    ' collection; SqlClient lets a parameter belong to only one collection at a
                    ' time, so the same objects can't be added to another command while this one
                    ' holds them.
                    scCommand.Parameters.AddRange(aspParams)
                    ' As in the first overload, the affected-row count is ignored, so a
                    ' nonexistent ID is not reported.
                    scCommand.ExecuteNonQuery()
                End Using ' scCommand 
                ' Skipped on an exception, in which case the Using's Dispose closes the
                ' connection.
                scConnection.Close()
            End Using ' scConnection 

        Catch objException As System.Threading.ThreadAbortException
            ' Rethrown unwrapped for the same reason as in the first overload.
            Throw
        Catch objException As Exception
            ' Wraps with the same message prefix as the other overloads, so callers can't tell
            ' from the message which overload failed.
            Throw New ApplicationException("clsDbTax.Update: Error updating record in table ""Tax"": " + objException.Message, objException)
        End Try

    End Sub

    ''' <summary>
    ''' Same full-row update as the first overload but on the caller's connection: the method
    ''' doesn't open, close or dispose it, so the connection must already be open and stays owned by
    ''' the caller. The command is given no transaction, and SqlClient refuses to execute such a
    ''' command on a connection with a pending local transaction, so this overload fails in that
    ''' case.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal decFixedAmount As Decimal, ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, ByVal sngPercentage As Single, ByVal blnUsePartialDollar As Boolean, ByVal decItemMaximum As Decimal, ByVal blnIncludePreviousTax As Boolean, ByVal decBracket00 As Decimal, ByVal decBracket01 As Decimal, ByVal decBracket02 As Decimal, ByVal decBracket03 As Decimal, ByVal decBracket04 As Decimal, ByVal decBracket05 As Decimal, ByVal decBracket06 As Decimal, ByVal decBracket07 As Decimal, ByVal decBracket08 As Decimal, ByVal decBracket09 As Decimal, ByVal decBracket10 As Decimal, ByVal strCode As String, ByVal decItemMinimum As Decimal, ByVal blnApplyOverMinimum As Boolean, ByVal decBracket11 As Decimal, ByVal decBracket12 As Decimal, ByVal decBracket13 As Decimal, ByVal decBracket14 As Decimal, ByVal decBracket15 As Decimal, ByVal decBracket16 As Decimal, ByVal decBracket17 As Decimal, ByVal decBracket18 As Decimal, ByVal decBracket19 As Decimal, ByVal decBracket20 As Decimal, ByVal decBracket21 As Decimal, ByVal decBracket22 As Decimal, ByVal decBracket23 As Decimal, ByVal decBracket24 As Decimal, ByVal decBracket25 As Decimal, ByVal decBracket26 As Decimal, ByVal decBracket27 As Decimal, ByVal decBracket28 As Decimal, ByVal decBracket29 As Decimal, ByVal decBracket30 As Decimal, ByVal decBracketValue01 As Decimal, ByVal decBracketValue02 As Decimal, ByVal decBracketValue03 As Decimal, ByVal decBracketValue04 As Decimal, ByVal decBracketValue05 As Decimal, ByVal decBracketValue06 As Decimal, ByVal decBracketValue07 As Decimal, ByVal decBracketValue08 As Decimal, ByVal decBracketValue09 As Decimal, ByVal decBracketValue10 As Decimal, ByVal decBracketValue11 As Decimal, ByVal decBracketValue12 As Decimal, ByVal decBracketValue13 As Decimal, ByVal decBracketValue14 As Decimal, ByVal decBracketValue15 As Decimal, ByVal decBracketValue16 As Decimal, ByVal decBracketValue17 As Decimal, ByVal decBracketValue18 As Decimal, ByVal decBracketValue19 As Decimal, ByVal decBracketValue20 As Decimal, ByVal decBracketValue21 As Decimal, ByVal decBracketValue22 As Decimal, ByVal decBracketValue23 As Decimal, ByVal decBracketValue24 As Decimal, ByVal decBracketValue25 As Decimal, ByVal decBracketValue26 As Decimal, ByVal decBracketValue27 As Decimal, ByVal decBracketValue28 As Decimal, ByVal decBracketValue29 As Decimal, ByVal decBracketValue30 As Decimal)

        Try
            ' This text and the binding list below must match the first overload column for
            ' column; a change to the Tax columns has to be made in both places.
            Dim strSQL As String = "UPDATE [Tax] SET [FixedAmount] = @FixedAmount, [HQID] = @HQID, [Description] = @Description, [Percentage] = @Percentage, [UsePartialDollar] = @UsePartialDollar, [ItemMaximum] = @ItemMaximum, [IncludePreviousTax] = @IncludePreviousTax, [Bracket00] = @Bracket00, [Bracket01] = @Bracket01, [Bracket02] = @Bracket02, [Bracket03] = @Bracket03, [Bracket04] = @Bracket04, [Bracket05] = @Bracket05, [Bracket06] = @Bracket06, [Bracket07] = @Bracket07, [Bracket08] = @Bracket08, [Bracket09] = @Bracket09, [Bracket10] = @Bracket10, [Code] = @Code, [ItemMinimum] = @ItemMinimum, [ApplyOverMinimum] = @ApplyOverMinimum, [Bracket11] = @Bracket11, [Bracket12] = @Bracket12, [Bracket13] = @Bracket13, [Bracket14] = @Bracket14, [Bracket15] = @Bracket15, [Bracket16] = @Bracket16, [Bracket17] = @Bracket17, [Bracket18] = @Bracket18, [Bracket19] = @Bracket19, [Bracket20] = @Bracket20, [Bracket21] = @Bracket21, [Bracket22] = @Bracket22, [Bracket23] = @Bracket23, [Bracket24] = @Bracket24, [Bracket25] = @Bracket25, [Bracket26] = @Bracket26, [Bracket27] = @Bracket27, [Bracket28] = @Bracket28, [Bracket29] = @Bracket29, [Bracket30] = @Bracket30, [BracketValue01] = @BracketValue01, [BracketValue02] = @BracketValue02, [BracketValue03] = @BracketValue03, [BracketValue04] = @BracketValue04, [BracketValue05] = @BracketValue05, [BracketValue06] = @BracketValue06, [BracketValue07] = @BracketValue07, [BracketValue08] = @BracketValue08, [BracketValue09] = @BracketValue09, [BracketValue10] = @BracketValue10, [BracketValue11] = @BracketValue11, [BracketValue12] = @BracketValue12, [BracketValue13] = @BracketValue13, [BracketValue14] = @BracketValue14, [BracketValue15] = @BracketValue15, [BracketValue16] = @BracketValue16, [BracketValue17] = @BracketValue17, [BracketValue18] = @BracketValue18, [BracketValue19] = @BracketValue19, [BracketValue20] = @BracketValue20, [BracketValue21] = @BracketValue21, [BracketValue22] = @BracketValue22, [BracketValue23] = @BracketValue23, [BracketValue24] = @BracketValue24, [BracketValue25] = @BracketValue25, [BracketValue26] = @BracketValue26, [BracketValue27] = @BracketValue27, [BracketValue28] = @BracketValue28, [BracketValue29] = @BracketValue29, [BracketValue30] = @BracketValue30 WHERE [ID] = @ID"

            ' Only the command is created and disposed here; the connection outlives this method
            ' in whatever state it was passed.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Same 15-second limit as the other overloads; a timeout leaves the caller's
                ' connection open for it to deal with.
                scCommand.CommandTimeout = 15
                ' The binding list mirrors the first overload exactly, with the same types and the
                ' same 72 parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
                scCommand.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
                scCommand.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
                scCommand.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
                scCommand.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
                scCommand.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
                scCommand.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
                scCommand.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
                scCommand.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
                scCommand.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
                scCommand.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
                scCommand.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
                scCommand.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
                scCommand.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
                scCommand.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
                scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCommand.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
                scCommand.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
                scCommand.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
                scCommand.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
                scCommand.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
                scCommand.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
                scCommand.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
                scCommand.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
                scCommand.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
                scCommand.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
                scCommand.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
                scCommand.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
                scCommand.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
                scCommand.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
                scCommand.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
                scCommand.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
                scCommand.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
                scCommand.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
                scCommand.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
                scCommand.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
                scCommand.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
                scCommand.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
                scCommand.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
                scCommand.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
                scCommand.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
                scCommand.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
                scCommand.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
                scCommand.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
                scCommand.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
                scCommand.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
                scCommand.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
                scCommand.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
                scCommand.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
                scCommand.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
                scCommand.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
                scCommand.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
                scCommand.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
                scCommand.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
                scCommand.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
                scCommand.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
                scCommand.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
                scCommand.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
                scCommand.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
                scCommand.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
                scCommand.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
                scCommand.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
                scCommand.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
                scCommand.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
                scCommand.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
                scCommand.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
                scCommand.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
                scCommand.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30

                ' A connection that is not open fails here with InvalidOperationException, which
                ' the catch below wraps like any database error.
                scCommand.ExecuteNonQuery()

            End Using ' scCommand 


        Catch objException As System.Threading.ThreadAbortException
            ' Rethrown unwrapped, as in the other overloads.
            Throw
        Catch objException As Exception
            ' The wrapper leaves the caller's connection as it was; it stays open after a failure
            ' and the caller still has to close it.
            Throw New ApplicationException("clsDbTax.Update: Error updating record in table ""Tax"": " + objException.Message, objException)
        End Try

    End Sub

End Class
