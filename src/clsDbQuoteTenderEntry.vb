Partial Friend NotInheritable Class clsDbQuoteTenderEntry

    ''' <summary>Create a new Quote Tender Entry.</summary>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    ''' <returns>The value of the new <a href="#Fld0">ID</a>.</returns>
    Friend Shared Function Insert( _
     ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    ) As Integer

        ' Each call opens and closes its own connection, so two calls are never part of one
        ' transaction. Use the overload taking a transaction to group several changes.
        Try

            Dim strSQL As String = "INSERT INTO [QuoteTenderEntry] ([OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder]) VALUES (@OrderID, @TenderID, @CreditCardExpiration, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @RoundingError, @AccountHolder)"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Fifteen seconds per command rather than the SqlClient default of thirty. A
                    ' timeout surfaces as the wrapped ApplicationException.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    ' A parameter whose Value is Nothing counts as not supplied to SqlClient, so
                    ' each text field needs a string, possibly an empty one, never Nothing.
                    scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                    scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                    scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                    ' The money type keeps four decimal places, so a fifth place, as in 12.34567,
                    ' does not survive storage.
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    ' Stored with the same four-place money precision as the amount.
                    scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                    scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                    ' With no transaction and its own connection, the row is committed as soon as
                    ' this returns.
                    scCommand.ExecuteNonQuery()
                End Using
                ' @@Identity is per session, so this query must run on the same connection and
                ' after the insert. A query on a separate connection would not return the key just
                ' created.
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' ExecuteScalar returns an Object, and the assignment converts it to Integer.
                    ' A key beyond Integer range raises an overflow, which is wrapped like a
                    ' database error.
                    Insert = scCommand.ExecuteScalar
                End Using
                ' Close returns the connection to the pool on success; on an exception the Using
                ' block closes it instead.
                scConnection.Close()
            End Using

        Catch eException As Threading.ThreadAbortException

            ' Rethrown unchanged so an aborting thread is not disguised as an
            ' ApplicationException; the runtime would raise the abort again at the end of the
            ' handler anyway.
            Throw

        Catch eException As Exception

            ' Every other failure is wrapped with the method and table named. The original stays
            ' in InnerException, so a caller needing the SQL error number must look there.
            Throw New ApplicationException("clsDbQuoteTenderEntry.Insert: Error inserting record to table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Function

    ''' <summary>Create a new Quote Tender Entry.</summary>
    ''' <param name="intID">Primary key</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    Friend Shared Sub Insert( _
     ByVal intID As Integer _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    )

        ' The caller chooses the key value. If the table rejects it, for example as a duplicate,
        ' the error arrives wrapped like any other failure.
        Try

            Dim strSQL As String = "INSERT INTO [QuoteTenderEntry] ([ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder]) VALUES (@ID, @OrderID, @TenderID, @CreditCardExpiration, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @RoundingError, @AccountHolder)"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                    scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                    scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                    scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                    ' Committed on return; a later failure elsewhere does not remove this row.
                    scCommand.ExecuteNonQuery()
                End Using
                ' On success the connection goes back to the pool; the Using block covers
                ' failures.
                scConnection.Close()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Insert: Error inserting record to table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

    ''' <summary>Create a new Quote Tender Entry.</summary>
    ''' <param name="scConnection">Open database connection</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    ''' <returns>The value of the new <a href="#Fld0">ID</a>.</returns>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    ) As Integer

        ' The caller owns the connection. It must already be open, and it stays open afterwards
        ' because nothing here closes or disposes it.
        Try

            Dim strSQL As String = "INSERT INTO [QuoteTenderEntry] ([OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder]) VALUES (@OrderID, @TenderID, @CreditCardExpiration, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @RoundingError, @AccountHolder)"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.ExecuteNonQuery()
            End Using
            ' Runs on the caller's connection straight after the insert, because @@Identity only
            ' reports keys created in the same session.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' The returned Object is converted to Integer here; an out-of-range key raises an
                ' overflow that is wrapped below.
                Insert = scCommand.ExecuteScalar
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Insert: Error inserting record to table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Function

    ''' <summary>Create a new Quote Tender Entry.</summary>
    ''' <param name="scConnection">Open database connection</param>
    ''' <param name="intID">Primary key</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection _
     , ByVal intID As Integer _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    )

        ' The caller owns the open connection and supplies the key. The connection is left open
        ' for further work.
        Try

            Dim strSQL As String = "INSERT INTO [QuoteTenderEntry] ([ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder]) VALUES (@ID, @OrderID, @TenderID, @CreditCardExpiration, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @RoundingError, @AccountHolder)"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.ExecuteNonQuery()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Insert: Error inserting record to table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

    ''' <summary>Create a new Quote Tender Entry.</summary>
    ''' <param name="scConnection">Open database connection</param>
    ''' <param name="stTransaction">Current database transaction</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    ''' <returns>The value of the new <a href="#Fld0">ID</a>.</returns>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection _
     , ByVal stTransaction As SqlClient.SqlTransaction _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    ) As Integer

        ' The transaction must belong to the connection passed in; SqlClient refuses a command
        ' whose transaction comes from a different connection.
        Try

            Dim strSQL As String = "INSERT INTO [QuoteTenderEntry] ([OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder]) VALUES (@OrderID, @TenderID, @CreditCardExpiration, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @RoundingError, @AccountHolder)"
            ' The insert joins the caller's transaction, so it commits or rolls back with the
            ' caller's other work. Nothing here commits or rolls back.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.ExecuteNonQuery()
            End Using
            ' Commands on a connection with a pending local transaction must carry that
            ' transaction, so the identity query names it as well as the insert does.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The key comes from inside the caller's transaction; if the caller later rolls
                ' back, the returned ID no longer names a stored row.
                Insert = scCommand.ExecuteScalar
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Insert: Error inserting record to table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Function

    ''' <summary>Create a new Quote Tender Entry.</summary>
    ''' <param name="scConnection">Open database connection</param>
    ''' <param name="stTransaction">Current database transaction</param>
    ''' <param name="intID">Primary key</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection _
     , ByVal stTransaction As SqlClient.SqlTransaction _
     , ByVal intID As Integer _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    )

        ' The caller owns both the open connection and its transaction. The row with the given key
        ' becomes permanent only when the caller commits.
        Try

            Dim strSQL As String = "INSERT INTO [QuoteTenderEntry] ([ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder]) VALUES (@ID, @OrderID, @TenderID, @CreditCardExpiration, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @RoundingError, @AccountHolder)"
            ' The insert with the caller's key joins the caller's transaction and is undone if the
            ' caller rolls back.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.ExecuteNonQuery()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Insert: Error inserting record to table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

    ''' <summary>Change data in an existing Quote Tender Entry.</summary>
    ''' <param name="intID">Primary key</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    Friend Shared Sub Update( _
     ByVal intID As Integer _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    )

        ' Opens its own connection, so this update commits on its own and cannot be rolled back
        ' together with other changes.
        Try

            ' Every column is written, so a caller changing one field must pass the current values
            ' of all the others, or they are overwritten.
            Dim strSQL As String = "UPDATE [QuoteTenderEntry] SET [OrderID] = @OrderID, [TenderID] = @TenderID, [CreditCardExpiration] = @CreditCardExpiration, [CreditCardNumber] = @CreditCardNumber, [CreditCardApprovalCode] = @CreditCardApprovalCode, [Amount] = @Amount, [RoundingError] = @RoundingError, [AccountHolder] = @AccountHolder WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                    scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                    scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                    scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                    ' The row count from ExecuteNonQuery is discarded, so an ID that matches no
                    ' row changes nothing and raises no error.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            ' The wrapped message names Update; the server's own error is kept in InnerException.
            Throw New ApplicationException("clsDbQuoteTenderEntry.Update: Error updating record in table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

    ''' <summary>Change data in an existing Quote Tender Entry.</summary>
    ''' <param name="intID">Primary key</param>
    ''' <param name="aspParams">Unspecified number of parameter objects.  The programmer is responsible for making sure the values have the same names and data-types as the source table.</param>
    Friend Shared Sub Update( _
     ByVal intID As Integer _
     , ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )

        ' Holds one "[Column] = @Column" entry per passed parameter, in the order given.
        Dim alstrFields As New List(Of String)

        ' Only the columns named by the parameters are written; every other column keeps its
        ' stored value.
        Try

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This check runs before any connection opens, so a badly named parameter fails
                ' without touching the table. The ApplicationException thrown here is caught by
                ' the general handler below and wrapped a second time.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter name becomes its own column name, so "@Amount" yields "[Amount] =
                ' @Amount". Two parameters @Amount and @TenderID give "SET [Amount] = @Amount,
                ' [TenderID] = @TenderID WHERE [ID] = @ID". The name is the only link between a
                ' value and its column, so it must match the column exactly.
                alstrFields.Add(("[" & spParam.ParameterName.TrimStart("@"c) & "] = ") & spParam.ParameterName)
            Next

            ' With no parameters the list is empty and the text becomes "SET  WHERE", which the
            ' server rejects. That error reaches the caller wrapped like any other failure.
            Dim strSQL As String = "UPDATE [QuoteTenderEntry] SET " & String.Join(", ", alstrFields.ToArray) & " WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The method adds @ID itself, so none of the passed parameters may use that
                    ' name. A SqlParameter can belong to only one parameter collection at a time,
                    ' so the objects passed in must not already be attached to another command.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Update: Error updating record in table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

    ''' <summary>Change data in an existing Quote Tender Entry.</summary>
    ''' <param name="scConnection">Open database connection</param>
    ''' <param name="intID">Primary key</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection _
     , ByVal intID As Integer _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    )

        ' Uses the caller's open connection and leaves it open. Without a transaction, the change
        ' commits as soon as the command finishes.
        Try

            Dim strSQL As String = "UPDATE [QuoteTenderEntry] SET [OrderID] = @OrderID, [TenderID] = @TenderID, [CreditCardExpiration] = @CreditCardExpiration, [CreditCardNumber] = @CreditCardNumber, [CreditCardApprovalCode] = @CreditCardApprovalCode, [Amount] = @Amount, [RoundingError] = @RoundingError, [AccountHolder] = @AccountHolder WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                ' As in the other full updates, an ID matching no row passes silently because the
                ' affected count is ignored.
                scCommand.ExecuteNonQuery()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Update: Error updating record in table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

    ''' <summary>Change data in an existing Quote Tender Entry.</summary>
    ''' <param name="scConnection">Open database connection</param>
    ''' <param name="intID">Primary key</param>
    ''' <param name="aspParams">Unspecified number of parameter objects.  The programmer is responsible for making sure the values have the same names and datatypes as the source table.</param>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection _
     , ByVal intID As Integer _
     , ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )

        ' Holds one "[Column] = @Column" entry per passed parameter, in the order given.
        Dim alstrFields As New List(Of String)

        ' Uses the caller's open connection and leaves it open; only the named columns change.
        Try

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Runs before any database work, and the exception thrown here is wrapped again by
                ' the general handler below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name is taken from the parameter name with its leading "@" removed,
                ' so "@TenderID" writes "[TenderID] = @TenderID".
                alstrFields.Add(("[" & spParam.ParameterName.TrimStart("@"c) & "] = ") & spParam.ParameterName)
            Next

            ' An empty parameter list gives "SET  WHERE", which the server rejects.
            Dim strSQL As String = "UPDATE [QuoteTenderEntry] SET " & String.Join(", ", alstrFields.ToArray) & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' As in the overload above, no passed parameter may be named @ID, and none may
                ' already belong to another command's parameter collection.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Update: Error updating record in table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

    ''' <summary>Change data in an existing Quote Tender Entry.</summary>
    ''' <param name="scConnection">Open database connection</param>
    ''' <param name="stTransaction">Current database transaction</param>
    ''' <param name="intID">Primary key</param>
    ''' <param name="intOrderID">Foreign key of Quote or order</param>
    ''' <param name="intTenderID">Foreign key to list of tender types <a href="clsDbTender.html">Tender</a>.<a href="clsDbTender.html#Fld0">ID</a>.  All possible tender options regardless of direction (in or out).</param>
    ''' <param name="strCreditCardExpiration">Credit Card Expiration Date, or Expiration Date from the invoice.</param>
    ''' <param name="strCreditCardNumber">Credit Card Number or Number from the Invoice</param>
    ''' <param name="strCreditCardApprovalCode">Original Approval code received when the credit authorization was manually entered into the Credit Card Processor</param>
    ''' <param name="decAmount">AccountHolder Amount for the particular Tender</param>
    ''' <param name="decRoundingError">Rounding Error to compensate for Cash Register round-offs</param>
    ''' <param name="strAccountHolder">Account Holder Name is the same as the Cardholder Name on the Credit Card.  Required if a Credit card is used, or a pre-existing account invoice is modified.</param>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection _
     , ByVal stTransaction As SqlClient.SqlTransaction _
     , ByVal intID As Integer _
     , ByVal intOrderID As Integer _
     , ByVal intTenderID As Integer _
     , ByVal strCreditCardExpiration As String _
     , ByVal strCreditCardNumber As String _
     , ByVal strCreditCardApprovalCode As String _
     , ByVal decAmount As Decimal _
     , ByVal decRoundingError As Decimal _
     , ByVal strAccountHolder As String _
    )

        Try

            ' Writes every column inside the caller's transaction; the change is visible to other
            ' sessions only after the caller commits.
            Dim strSQL As String = "UPDATE [QuoteTenderEntry] SET [OrderID] = @OrderID, [TenderID] = @TenderID, [CreditCardExpiration] = @CreditCardExpiration, [CreditCardNumber] = @CreditCardNumber, [CreditCardApprovalCode] = @CreditCardApprovalCode, [Amount] = @Amount, [RoundingError] = @RoundingError, [AccountHolder] = @AccountHolder WHERE [ID] = @ID"
            ' The command must carry the caller's transaction, since its connection has a pending
            ' local transaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.ExecuteNonQuery()
            End Using

        Catch eException As Threading.ThreadAbortException

            Throw

        Catch eException As Exception

            Throw New ApplicationException("clsDbQuoteTenderEntry.Update: Error updating record in table ""QuoteTenderEntry"": " & eException.Message, eException)

        End Try

    End Sub

End Class
