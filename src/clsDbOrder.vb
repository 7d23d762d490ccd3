' Writes one row to the [Order] table through four Insert overloads that send the same
' parameterised INSERT and differ in two ways. Two overloads open and close their own connection
' from Settings.RmsConnectionString, while the other two run on an SqlConnection the caller has
' already opened and leave it open. Two let the database assign the row ID, read it back with
' SELECT @@Identity on the same connection and return it; the other two take the ID as an
' argument, write it into [ID] and return nothing. Every overload rethrows ThreadAbortException
' untouched and wraps any other failure in an ApplicationException whose InnerException is the
' original error.
#Region "      Imports Directives"

Imports System.Data.SqlClient
Imports System.Threading

#End Region


#Region "clsDbOrder class (partial)."

Partial Friend NotInheritable Class clsDbOrder


#Region "Insert method."

    ''' <summary>
    ''' Takes every [Order] column except ID, inserts the row on a connection of its own, then
    ''' returns the ID the database assigned. The argument list, the column list, the VALUES list
    ''' and the parameter block must stay in step: adding a column means editing all four here and
    ''' in each of the three other overloads. Values travel as typed parameters, never spliced into
    ''' the SQL text, so quotes or brackets in strComment or strShippingNotes are stored exactly as
    ''' written.
    ''' </summary>
    Friend Overloads Shared Function Insert( _
     ByVal intStoreID As Integer, _
     ByVal blnClosed As Boolean, _
     ByVal dtTime As DateTime, _
     ByVal intType As Integer, _
     ByVal strComment As String, _
     ByVal intCustomerID As Integer, _
     ByVal intShipToID As Integer, _
     ByVal blnDepositOverride As Boolean, _
     ByVal decDeposit As Decimal, _
     ByVal decTax As Decimal, _
     ByVal decTotal As Decimal, _
     ByVal dtLastUpdated As DateTime, _
     ByVal dtExpirationOrDueDate As DateTime, _
     ByVal blnTaxable As Boolean, _
     ByVal intSalesRepID As Integer, _
     ByVal strReferenceNumber As String, _
     ByVal decShippingChargeOnOrder As Decimal, _
     ByVal blnShippingChargeOverride As Boolean, _
     ByVal intShippingServiceID As Integer, _
     ByVal strShippingTrackingNumber As String, _
     ByVal strShippingNotes As String, _
     ByVal intReasonCodeID As Integer, _
     ByVal intExchangeID As Integer, _
     ByVal intChannelType As Integer, _
     ByVal intDefaultDiscountReasonCodeID As Integer, _
     ByVal intDefaultReturnReasonCodeID As Integer, _
     ByVal intDefaultTaxChangeReasonCodeID As Integer _
    ) As Integer


        ' Opening the connection sits inside this Try as well, so a bad connection string or an
        ' unreachable server also reaches the caller as the wrapped ApplicationException. For
        ' example, an inner message of "Timeout expired" becomes: clsDbOrder.Insert: Error
        ' inserting record to table "Order": Timeout expired. Each of the two commands below has
        ' its own 15-second limit, so command time alone can reach 30 seconds, on top of whatever
        ' the connection string allows for opening.
        Try

            'Declare an SQL string to execute as a SQL command against the
            'database to insert a record into the [Order] table.
            Dim strSQL As String = _
             "INSERT INTO [Order] " + _
             "([StoreID], " + _
             "[Closed], " + _
             "[Time], " + _
             "[Type], " + _
             "[Comment], " + _
             "[CustomerID], " + _
             "[ShipToID], " + _
             "[DepositOverride], " + _
             "[Deposit], " + _
             "[Tax], " + _
             "[Total], " + _
             "[LastUpdated], " + _
             "[ExpirationOrDueDate], " + _
             "[Taxable], " + _
             "[SalesRepID], " + _
             "[ReferenceNumber], " + _
             "[ShippingChargeOnOrder], " + _
             "[ShippingChargeOverride], " + _
             "[ShippingServiceID], " + _
             "[ShippingTrackingNumber], " + _
             "[ShippingNotes], " + _
             "[ReasonCodeID], " + _
             "[ExchangeID], " + _
             "[ChannelType], " + _
             "[DefaultDiscountReasonCodeID], " + _
             "[DefaultReturnReasonCodeID], " + _
             "[DefaultTaxChangeReasonCodeID]) " + _
             "VALUES (@StoreID, " + _
             "@Closed, " + _
             "@Time, " + _
             "@Type, " + _
             "@Comment, " + _
             "@CustomerID, " + _
             "@ShipToID, " + _
             "@DepositOverride, " + _
             "@Deposit, " + _
             "@Tax, " + _
             "@Total, " + _
             "@LastUpdated, " + _
             "@ExpirationOrDueDate, " + _
             "@Taxable, " + _
             "@SalesRepID, " + _
             "@ReferenceNumber, " + _
             "@ShippingChargeOnOrder, " + _
             "@ShippingChargeOverride, " + _
             "@ShippingServiceID, " + _
             "@ShippingTrackingNumber, " + _
             "@ShippingNotes, " + _
             "@ReasonCodeID, " + _
             "@ExchangeID, " + _
             "@ChannelType, " + _
             "@DefaultDiscountReasonCodeID, " + _
             "@DefaultReturnReasonCodeID, " + _
             "@DefaultTaxChangeReasonCodeID)"

            ' The INSERT and the SELECT @@Identity must share this one connection, because
            ' @@Identity reports the last identity value generated on the current connection;
            ' reading it over a second connection would not see this insert. If no identity was
            ' generated, the result is DBNull and the Integer cast fails, which the Catch below
            ' wraps. End Using disposes the connection even when an exception skips the explicit
            ' Close.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                'Open the database connection,
                scConnection.Open()


                'Declare a SQL command to execute against the database.
                Using scCommand As _
                 New SqlCommand(strSQL, scConnection)

                    'Store SQL command timeout (secs) (instead of relying on SQL.
                    'connection object Connection Timeout property).
                    scCommand.CommandTimeout = 15


                    'Add parameters to the SQL command object's Parameters
                    'collection.
                    With scCommand.Parameters
                        ' Parameters are bound by name, so the order of these Add calls need not
                        ' match the column order in strSQL, but each name must match a placeholder
                        ' exactly; a placeholder with no matching parameter makes SQL Server
                        ' reject the statement.
                        .Add("@StoreID", SqlDbType.Int).Value = intStoreID
                        ' Bit sends True as 1 and False as 0.
                        .Add("@Closed", SqlDbType.Bit).Value = blnClosed
                        ' SqlDbType.DateTime accepts only 1753-01-01 through 9999-12-31, so an
                        ' unset DateTime (DateTime.MinValue, year 1) fails at execution with an
                        ' out-of-range error. Times round to steps of .000, .003 and .007 seconds,
                        ' so 10:15:30.998 is stored as 10:15:30.997.
                        .Add("@Time", SqlDbType.DateTime).Value = dtTime
                        .Add("@Type", SqlDbType.Int).Value = intType
                        ' No size is given, so SqlClient sizes the parameter from the string
                        ' itself. A Nothing string leaves the parameter with no value, which SQL
                        ' Server reports as not supplied, and the insert fails with the wrapped
                        ' error.
                        .Add("@Comment", SqlDbType.NVarChar).Value = strComment
                        ' Integer IDs are written exactly as passed; 0 goes in as 0, never as
                        ' NULL, because an Integer argument has no null state.
                        .Add("@CustomerID", SqlDbType.Int).Value = _
                         intCustomerID
                        .Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                        .Add("@DepositOverride", SqlDbType.Bit).Value = _
                         blnDepositOverride
                        ' Money keeps four decimal places, so a Decimal such as 12.34567 cannot
                        ' keep its fifth digit, and amounts beyond roughly plus or minus 922
                        ' trillion overflow at execution.
                        .Add("@Deposit", SqlDbType.Money).Value = decDeposit
                        .Add("@Tax", SqlDbType.Money).Value = decTax
                        ' Total is stored as given; nothing here derives it from Tax, Deposit or
                        ' the shipping charge, or checks that they agree.
                        .Add("@Total", SqlDbType.Money).Value = decTotal
                        ' The caller supplies this timestamp; the statement never takes it from
                        ' the server clock, so the row records whatever time the calling code
                        ' passed.
                        .Add("@LastUpdated", SqlDbType.DateTime).Value = _
                         dtLastUpdated
                        ' A DateTime argument cannot be null, so every row gets some date here;
                        ' callers that have no due date must still pass a value inside the
                        ' DateTime range given above.
                        .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = _
                         dtExpirationOrDueDate
                        .Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                        .Add("@SalesRepID", SqlDbType.Int).Value = _
                         intSalesRepID
                        ' Sized from the actual string like @Comment, so a value longer than the
                        ' column's width is refused by the server rather than cut short in this
                        ' code.
                        .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = _
                         strReferenceNumber
                        ' The shipping charge and its override flag are written independently; no
                        ' rule here ties the flag's value to the amount.
                        .Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = _
                         decShippingChargeOnOrder
                        .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = _
                         blnShippingChargeOverride
                        .Add("@ShippingServiceID", SqlDbType.Int).Value = _
                         intShippingServiceID
                        .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = _
                         strShippingTrackingNumber
                        .Add("@ShippingNotes", SqlDbType.NVarChar).Value = _
                         strShippingNotes
                        .Add("@ReasonCodeID", SqlDbType.Int).Value = _
                         intReasonCodeID
                        .Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                        .Add("@ChannelType", SqlDbType.Int).Value = _
                         intChannelType
                        .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = _
                         intDefaultDiscountReasonCodeID
                        .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = _
                         intDefaultReturnReasonCodeID
                        ' After this block the command holds 27 parameters, one for each
                        ' placeholder in the VALUES list.
                        .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = _
                         intDefaultTaxChangeReasonCodeID
                    End With


                    'Execute the SQL command against the database to insert a
                    'record into the table.
                    scCommand.ExecuteNonQuery()

                End Using


                'Declare a database command object to retrieve the number of
                'the record just added to the database.
                Using scCommand As _
                 New SqlCommand("SELECT @@Identity", scConnection)

                    'Store SQL command timeout (secs) (instead of relying on SQL.
                    'connection object Connection Timeout property).
                    scCommand.CommandTimeout = 15


                    'Retrieve the ID of the record just added to the
                    'database.
                    Insert = CType(scCommand.ExecuteScalar(), Integer)

                End Using


                'Close the database connection.
                scConnection.Close()

            End Using

        Catch teaThreadAbort As ThreadAbortException

            '-----------------------------------------------------------------
            ' If a ThreadAbortException has occurred, the exception cannot be
            ' handled by the catch all code (Exception).
            '-----------------------------------------------------------------

            'Rethrow the thread abort exception.
            Throw

        Catch ex As Exception

            'Throw an ApplicationException that contains the
            'CustomMessage.
            Throw New ApplicationException _
             ("clsDbOrder.Insert: Error inserting record to table """ + _
             "Order" + """: " + ex.Message, ex)

        End Try

    End Function


#End Region


#Region "Insert method (adds an item by *not* selecting the identity)."

    ''' <summary>
    ''' Same insert as the Function overload above, but intID is written into [ID] explicitly, so
    ''' nothing is read back and the caller already knows the row's key. Any rejection of the
    ''' supplied ID by the database surfaces as the same wrapped ApplicationException as every other
    ''' failure.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal blnClosed As Boolean, _
     ByVal dtTime As DateTime, _
     ByVal intType As Integer, _
     ByVal strComment As String, _
     ByVal intCustomerID As Integer, _
     ByVal intShipToID As Integer, _
     ByVal blnDepositOverride As Boolean, _
     ByVal decDeposit As Decimal, _
     ByVal decTax As Decimal, _
     ByVal decTotal As Decimal, _
     ByVal dtLastUpdated As DateTime, _
     ByVal dtExpirationOrDueDate As DateTime, _
     ByVal blnTaxable As Boolean, _
     ByVal intSalesRepID As Integer, _
     ByVal strReferenceNumber As String, _
     ByVal decShippingChargeOnOrder As Decimal, _
     ByVal blnShippingChargeOverride As Boolean, _
     ByVal intShippingServiceID As Integer, _
     ByVal strShippingTrackingNumber As String, _
     ByVal strShippingNotes As String, _
     ByVal intReasonCodeID As Integer, _
     ByVal intExchangeID As Integer, _
     ByVal intChannelType As Integer, _
     ByVal intDefaultDiscountReasonCodeID As Integer, _
     ByVal intDefaultReturnReasonCodeID As Integer, _
     ByVal intDefaultTaxChangeReasonCodeID As Integer _
    )


        ' The ThreadAbortException clause below comes before the general Exception clause because
        ' VB tests Catch clauses in order; with the two reversed, an abort would be wrapped like
        ' any other error. Only one command runs in this overload, so command time is bounded by a
        ' single 15-second timeout.
        Try

            'Declare an SQL string to execute as a SQL command against the
            'database to insert a record into the [Order] table.
            Dim strSQL As String = _
             "INSERT INTO [Order] " + _
             "([StoreID], " + _
             "[ID], " + _
             "[Closed], " + _
             "[Time], " + _
             "[Type], " + _
             "[Comment], " + _
             "[CustomerID], " + _
             "[ShipToID], " + _
             "[DepositOverride], " + _
             "[Deposit], " + _
             "[Tax], " + _
             "[Total], " + _
             "[LastUpdated], " + _
             "[ExpirationOrDueDate], " + _
             "[Taxable], " + _
             "[SalesRepID], " + _
             "[ReferenceNumber], " + _
             "[ShippingChargeOnOrder], " + _
             "[ShippingChargeOverride], " + _
             "[ShippingServiceID], " + _
             "[ShippingTrackingNumber], " + _
             "[ShippingNotes], " + _
             "[ReasonCodeID], " + _
             "[ExchangeID], " + _
             "[ChannelType], " + _
             "[DefaultDiscountReasonCodeID], " + _
             "[DefaultReturnReasonCodeID], " + _
             "[DefaultTaxChangeReasonCodeID]) " + _
             "VALUES (@StoreID, " + _
             "@ID, " + _
             "@Closed, " + _
             "@Time, " + _
             "@Type, " + _
             "@Comment, " + _
             "@CustomerID, " + _
             "@ShipToID, " + _
             "@DepositOverride, " + _
             "@Deposit, " + _
             "@Tax, " + _
             "@Total, " + _
             "@LastUpdated, " + _
             "@ExpirationOrDueDate, " + _
             "@Taxable, " + _
             "@SalesRepID, " + _
             "@ReferenceNumber, " + _
             "@ShippingChargeOnOrder, " + _
             "@ShippingChargeOverride, " + _
             "@ShippingServiceID, " + _
             "@ShippingTrackingNumber, " + _
             "@ShippingNotes, " + _
             "@ReasonCodeID, " + _
             "@ExchangeID, " + _
             "@ChannelType, " + _
             "@DefaultDiscountReasonCodeID, " + _
             "@DefaultReturnReasonCodeID, " + _
             "@DefaultTaxChangeReasonCodeID)"

            ' This connection carries only the INSERT; since no identity is read, nothing else has
            ' to run on it before End Using disposes it.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                'Open the database connection,
                scConnection.Open()


                'Declare a SQL command to execute against the database.
                Using scCommand As _
                 New SqlCommand(strSQL, scConnection)

                    'Store SQL command timeout (secs) (instead of relying on SQL.
                    'connection object Connection Timeout property).
                    scCommand.CommandTimeout = 15


                    'Add parameters to the SQL command object's Parameters
                    'collection.
                    With scCommand.Parameters
                        ' Bound by name, so @ID can sit second in this block to mirror its place
                        ' in the column list without affecting the binding.
                        .Add("@StoreID", SqlDbType.Int).Value = intStoreID
                        ' @ID is the only parameter this overload adds to the 27 used by the
                        ' identity-returning overloads, making 28.
                        .Add("@ID", SqlDbType.Int).Value = intID
                        .Add("@Closed", SqlDbType.Bit).Value = blnClosed
                        ' Follows the same DateTime range and rounding rules as in the first
                        ' overload.
                        .Add("@Time", SqlDbType.DateTime).Value = dtTime
                        .Add("@Type", SqlDbType.Int).Value = intType
                        ' A Nothing comment fails the insert here just as it does in the first
                        ' overload.
                        .Add("@Comment", SqlDbType.NVarChar).Value = strComment
                        .Add("@CustomerID", SqlDbType.Int).Value = _
                         intCustomerID
                        .Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                        .Add("@DepositOverride", SqlDbType.Bit).Value = _
                         blnDepositOverride
                        ' Money values keep four decimal places, as in the first overload.
                        .Add("@Deposit", SqlDbType.Money).Value = decDeposit
                        .Add("@Tax", SqlDbType.Money).Value = decTax
                        .Add("@Total", SqlDbType.Money).Value = decTotal
                        .Add("@LastUpdated", SqlDbType.DateTime).Value = _
                         dtLastUpdated
                        .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = _
                         dtExpirationOrDueDate
                        ' Taxable and Tax are independent here; a row marked not taxable with a
                        ' nonzero decTax is written as is.
                        .Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                        .Add("@SalesRepID", SqlDbType.Int).Value = _
                         intSalesRepID
                        .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = _
                         strReferenceNumber
                        .Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = _
                         decShippingChargeOnOrder
                        .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = _
                         blnShippingChargeOverride
                        .Add("@ShippingServiceID", SqlDbType.Int).Value = _
                         intShippingServiceID
                        .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = _
                         strShippingTrackingNumber
                        .Add("@ShippingNotes", SqlDbType.NVarChar).Value = _
                         strShippingNotes
                        .Add("@ReasonCodeID", SqlDbType.Int).Value = _
                         intReasonCodeID
                        ' Passed through unchanged; 0 is stored as 0.
                        .Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                        .Add("@ChannelType", SqlDbType.Int).Value = _
                         intChannelType
                        .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = _
                         intDefaultDiscountReasonCodeID
                        .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = _
                         intDefaultReturnReasonCodeID
                        ' Last of the 28 parameters; its name must match the final placeholder in
                        ' strSQL.
                        .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = _
                         intDefaultTaxChangeReasonCodeID
                    End With


                    'Execute the SQL command against the database to insert a
                    'record into the table.
                    scCommand.ExecuteNonQuery()

                End Using


                'Close the database connection.
                scConnection.Close()

            End Using

        Catch teaThreadAbort As ThreadAbortException

            '-----------------------------------------------------------------
            ' If a ThreadAbortException has occurred, the exception cannot be
            ' handled by the catch all code (Exception).
            '-----------------------------------------------------------------

            'Rethrow the thread abort exception.
            Throw

        Catch ex As Exception

            'Throw an ApplicationException that contains the
            'CustomMessage.
            Throw New ApplicationException _
             ("clsDbOrder.Insert: Error inserting record to table """ + _
             "Order" + """: " + ex.Message, ex)

        End Try

    End Sub


#End Region


#Region "Insert method (with existing SqlConnection)."

    ''' <summary>
    ''' Same identity-returning insert as the first overload, but on a connection the caller owns.
    ''' The caller must open scConnection before the call, since no Open happens here, and must
    ''' close it afterwards, since this method neither closes nor disposes it. A closed or Nothing
    ''' connection makes the first ExecuteNonQuery throw, which arrives as the wrapped
    ''' ApplicationException. Neither command is given a Transaction, so the connection must not
    ''' have a pending local transaction; SqlClient refuses to run such a command on it.
    ''' </summary>
    Friend Overloads Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intStoreID As Integer, _
     ByVal blnClosed As Boolean, _
     ByVal dtTime As DateTime, _
     ByVal intType As Integer, _
     ByVal strComment As String, _
     ByVal intCustomerID As Integer, _
     ByVal intShipToID As Integer, _
     ByVal blnDepositOverride As Boolean, _
     ByVal decDeposit As Decimal, _
     ByVal decTax As Decimal, _
     ByVal decTotal As Decimal, _
     ByVal dtLastUpdated As DateTime, _
     ByVal dtExpirationOrDueDate As DateTime, _
     ByVal blnTaxable As Boolean, _
     ByVal intSalesRepID As Integer, _
     ByVal strReferenceNumber As String, _
     ByVal decShippingChargeOnOrder As Decimal, _
     ByVal blnShippingChargeOverride As Boolean, _
     ByVal intShippingServiceID As Integer, _
     ByVal strShippingTrackingNumber As String, _
     ByVal strShippingNotes As String, _
     ByVal intReasonCodeID As Integer, _
     ByVal intExchangeID As Integer, _
     ByVal intChannelType As Integer, _
     ByVal intDefaultDiscountReasonCodeID As Integer, _
     ByVal intDefaultReturnReasonCodeID As Integer, _
     ByVal intDefaultTaxChangeReasonCodeID As Integer _
    ) As Integer


        ' @@Identity still gives this row's ID here only because both commands run on the caller's
        ' connection, and it reflects the latest identity generated on that connection when the
        ' SELECT runs. The two 15-second command limits apply as in the first overload, but no
        ' connection is opened.
        Try

            'Declare an SQL string to execute as a SQL command against the
            'database to insert a record into the [Order] table.
            Dim strSQL As String = _
             "INSERT INTO [Order] " + _
             "([StoreID], " + _
             "[Closed], " + _
             "[Time], " + _
             "[Type], " + _
             "[Comment], " + _
             "[CustomerID], " + _
             "[ShipToID], " + _
             "[DepositOverride], " + _
             "[Deposit], " + _
             "[Tax], " + _
             "[Total], " + _
             "[LastUpdated], " + _
             "[ExpirationOrDueDate], " + _
             "[Taxable], " + _
             "[SalesRepID], " + _
             "[ReferenceNumber], " + _
             "[ShippingChargeOnOrder], " + _
             "[ShippingChargeOverride], " + _
             "[ShippingServiceID], " + _
             "[ShippingTrackingNumber], " + _
             "[ShippingNotes], " + _
             "[ReasonCodeID], " + _
             "[ExchangeID], " + _
             "[ChannelType], " + _
             "[DefaultDiscountReasonCodeID], " + _
             "[DefaultReturnReasonCodeID], " + _
             "[DefaultTaxChangeReasonCodeID]) " + _
             "VALUES (@StoreID, " + _
             "@Closed, " + _
             "@Time, " + _
             "@Type, " + _
             "@Comment, " + _
             "@CustomerID, " + _
             "@ShipToID, " + _
             "@DepositOverride, " + _
             "@Deposit, " + _
             "@Tax, " + _
             "@Total, " + _
             "@LastUpdated, " + _
             "@ExpirationOrDueDate, " + _
             "@Taxable, " + _
             "@SalesRepID, " + _
             "@ReferenceNumber, " + _
             "@ShippingChargeOnOrder, " + _
             "@ShippingChargeOverride, " + _
             "@ShippingServiceID, " + _
             "@ShippingTrackingNumber, " + _
             "@ShippingNotes, " + _
             "@ReasonCodeID, " + _
             "@ExchangeID, " + _
             "@ChannelType, " + _
             "@DefaultDiscountReasonCodeID, " + _
             "@DefaultReturnReasonCodeID, " + _
             "@DefaultTaxChangeReasonCodeID)"


            'Declare a SQL command to execute against the database.
            Using scCommand As _
             New SqlCommand(strSQL, scConnection)

                'Store SQL command timeout (secs) (instead of relying on SQL.
                'connection object Connection Timeout property).
                scCommand.CommandTimeout = 15


                'Add parameters to the SQL command object's Parameters
                'collection.
                With scCommand.Parameters
                    ' A new command and parameter set is built on each call, so nothing from an
                    ' earlier call's parameters stays on the shared connection.
                    .Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Add("@Closed", SqlDbType.Bit).Value = blnClosed
                    .Add("@Time", SqlDbType.DateTime).Value = dtTime
                    .Add("@Type", SqlDbType.Int).Value = intType
                    .Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    .Add("@CustomerID", SqlDbType.Int).Value = _
                     intCustomerID
                    .Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    .Add("@DepositOverride", SqlDbType.Bit).Value = _
                     blnDepositOverride
                    ' Deposit and DepositOverride are written as passed; no rule here links the
                    ' flag to the amount.
                    .Add("@Deposit", SqlDbType.Money).Value = decDeposit
                    .Add("@Tax", SqlDbType.Money).Value = decTax
                    .Add("@Total", SqlDbType.Money).Value = decTotal
                    .Add("@LastUpdated", SqlDbType.DateTime).Value = _
                     dtLastUpdated
                    .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = _
                     dtExpirationOrDueDate
                    ' Written as given, with no check against decTax.
                    .Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    .Add("@SalesRepID", SqlDbType.Int).Value = _
                     intSalesRepID
                    .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = _
                     strReferenceNumber
                    .Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = _
                     decShippingChargeOnOrder
                    .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = _
                     blnShippingChargeOverride
                    .Add("@ShippingServiceID", SqlDbType.Int).Value = _
                     intShippingServiceID
                    ' Like the other strings, a Nothing tracking number leaves the parameter
                    ' unsupplied and fails the insert.
                    .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = _
                     strShippingTrackingNumber
                    .Add("@ShippingNotes", SqlDbType.NVarChar).Value = _
                     strShippingNotes
                    .Add("@ReasonCodeID", SqlDbType.Int).Value = _
                     intReasonCodeID
                    .Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    .Add("@ChannelType", SqlDbType.Int).Value = _
                     intChannelType
                    .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = _
                     intDefaultDiscountReasonCodeID
                    .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = _
                     intDefaultReturnReasonCodeID
                    ' Completes the 27 parameters matching the 27 placeholders, the same set the
                    ' first overload uses.
                    .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = _
                     intDefaultTaxChangeReasonCodeID
                End With


                'Execute the SQL command against the database to insert a
                'record into the table.
                scCommand.ExecuteNonQuery()

            End Using


            'Declare a database command object to retrieve the number of
            'the record just added to the database.
            Using scCommand As _
             New SqlCommand("SELECT @@Identity", scConnection)

                'Store SQL command timeout (secs) (instead of relying on SQL.
                'connection object Connection Timeout property).
                scCommand.CommandTimeout = 15


                'Retrieve the ID of the record just added to the
                'database.
                Insert = CType(scCommand.ExecuteScalar(), Integer)

            End Using


        Catch teaThreadAbort As ThreadAbortException

            '-----------------------------------------------------------------
            ' If a ThreadAbortException has occurred, the exception cannot be
            ' handled by the catch all code (Exception).
            '-----------------------------------------------------------------

            'Rethrow the thread abort exception.
            Throw

        Catch ex As Exception

            'Throw an ApplicationException that contains the
            'CustomMessage.
            Throw New ApplicationException _
             ("clsDbOrder.Insert: Error inserting record to table """ + _
             "Order" + """: " + ex.Message, ex)

        End Try

    End Function


#End Region


#Region "Insert method (adds an item by *not* selecting the identity) (with existing SqlConnection)."

    ''' <summary>
    ''' Combines both variations: a caller-owned connection and a caller-supplied ID, so it runs one
    ''' command and returns nothing. The connection rules of the overload above apply: opened before
    ''' the call, no pending local transaction, and left open for the caller to close.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal blnClosed As Boolean, _
     ByVal dtTime As DateTime, _
     ByVal intType As Integer, _
     ByVal strComment As String, _
     ByVal intCustomerID As Integer, _
     ByVal intShipToID As Integer, _
     ByVal blnDepositOverride As Boolean, _
     ByVal decDeposit As Decimal, _
     ByVal decTax As Decimal, _
     ByVal decTotal As Decimal, _
     ByVal dtLastUpdated As DateTime, _
     ByVal dtExpirationOrDueDate As DateTime, _
     ByVal blnTaxable As Boolean, _
     ByVal intSalesRepID As Integer, _
     ByVal strReferenceNumber As String, _
     ByVal decShippingChargeOnOrder As Decimal, _
     ByVal blnShippingChargeOverride As Boolean, _
     ByVal intShippingServiceID As Integer, _
     ByVal strShippingTrackingNumber As String, _
     ByVal strShippingNotes As String, _
     ByVal intReasonCodeID As Integer, _
     ByVal intExchangeID As Integer, _
     ByVal intChannelType As Integer, _
     ByVal intDefaultDiscountReasonCodeID As Integer, _
     ByVal intDefaultReturnReasonCodeID As Integer, _
     ByVal intDefaultTaxChangeReasonCodeID As Integer _
    )


        ' On failure the connection is left as SqlClient leaves it; this method does not close it,
        ' so the caller decides whether to keep using it after catching the ApplicationException.
        Try

            'Declare an SQL string to execute as a SQL command against the
            'database to insert a record into the [Order] table.
            Dim strSQL As String = _
             "INSERT INTO [Order] " + _
             "([StoreID], " + _
             "[ID], " + _
             "[Closed], " + _
             "[Time], " + _
             "[Type], " + _
             "[Comment], " + _
             "[CustomerID], " + _
             "[ShipToID], " + _
             "[DepositOverride], " + _
             "[Deposit], " + _
             "[Tax], " + _
             "[Total], " + _
             "[LastUpdated], " + _
             "[ExpirationOrDueDate], " + _
             "[Taxable], " + _
             "[SalesRepID], " + _
             "[ReferenceNumber], " + _
             "[ShippingChargeOnOrder], " + _
             "[ShippingChargeOverride], " + _
             "[ShippingServiceID], " + _
             "[ShippingTrackingNumber], " + _
             "[ShippingNotes], " + _
             "[ReasonCodeID], " + _
             "[ExchangeID], " + _
             "[ChannelType], " + _
             "[DefaultDiscountReasonCodeID], " + _
             "[DefaultReturnReasonCodeID], " + _
             "[DefaultTaxChangeReasonCodeID]) " + _
             "VALUES (@StoreID, " + _
             "@ID, " + _
             "@Closed, " + _
             "@Time, " + _
             "@Type, " + _
             "@Comment, " + _
             "@CustomerID, " + _
             "@ShipToID, " + _
             "@DepositOverride, " + _
             "@Deposit, " + _
             "@Tax, " + _
             "@Total, " + _
             "@LastUpdated, " + _
             "@ExpirationOrDueDate, " + _
             "@Taxable, " + _
             "@SalesRepID, " + _
             "@ReferenceNumber, " + _
             "@ShippingChargeOnOrder, " + _
             "@ShippingChargeOverride, " + _
             "@ShippingServiceID, " + _
             "@ShippingTrackingNumber, " + _
             "@ShippingNotes, " + _
             "@ReasonCodeID, " + _
             "@ExchangeID, " + _
             "@ChannelType, " + _
             "@DefaultDiscountReasonCodeID, " + _
             "@DefaultReturnReasonCodeID, " + _
             "@DefaultTaxChangeReasonCodeID)"


            'Declare a SQL command to execute against the database.
            Using scCommand As _
             New SqlCommand(strSQL, scConnection)

                'Store SQL command timeout (secs) (instead of relying on SQL.
                'connection object Connection Timeout property).
                scCommand.CommandTimeout = 15


                'Add parameters to the SQL command object's Parameters
                'collection.
                With scCommand.Parameters
                    ' Parameter order here mirrors the column list, but binding is still by name.
                    .Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' The caller's chosen ID is stored as passed; with no identity read-back, this
                    ' value is the row's only known key.
                    .Add("@ID", SqlDbType.Int).Value = intID
                    .Add("@Closed", SqlDbType.Bit).Value = blnClosed
                    ' Subject to the DateTime range and .003-second rounding noted in the first
                    ' overload.
                    .Add("@Time", SqlDbType.DateTime).Value = dtTime
                    .Add("@Type", SqlDbType.Int).Value = intType
                    .Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    .Add("@CustomerID", SqlDbType.Int).Value = _
                     intCustomerID
                    .Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    .Add("@DepositOverride", SqlDbType.Bit).Value = _
                     blnDepositOverride
                    ' Money limits match the other overloads.
                    .Add("@Deposit", SqlDbType.Money).Value = decDeposit
                    .Add("@Tax", SqlDbType.Money).Value = decTax
                    .Add("@Total", SqlDbType.Money).Value = decTotal
                    .Add("@LastUpdated", SqlDbType.DateTime).Value = _
                     dtLastUpdated
                    .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = _
                     dtExpirationOrDueDate
                    .Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    .Add("@SalesRepID", SqlDbType.Int).Value = _
                     intSalesRepID
                    .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = _
                     strReferenceNumber
                    .Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = _
                     decShippingChargeOnOrder
                    .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = _
                     blnShippingChargeOverride
                    .Add("@ShippingServiceID", SqlDbType.Int).Value = _
                     intShippingServiceID
                    .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = _
                     strShippingTrackingNumber
                    .Add("@ShippingNotes", SqlDbType.NVarChar).Value = _
                     strShippingNotes
                    .Add("@ReasonCodeID", SqlDbType.Int).Value = _
                     intReasonCodeID
                    .Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    .Add("@ChannelType", SqlDbType.Int).Value = _
                     intChannelType
                    .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = _
                     intDefaultDiscountReasonCodeID
                    .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = _
                     intDefaultReturnReasonCodeID
                    ' Last of the 28 parameters, matching the final placeholder in strSQL.
                    .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = _
                     intDefaultTaxChangeReasonCodeID
                End With


                'Execute the SQL command against the database to insert a
                'record into the table.
                scCommand.ExecuteNonQuery()

            End Using


        Catch teaThreadAbort As ThreadAbortException

            '-----------------------------------------------------------------
            ' If a ThreadAbortException has occurred, the exception cannot be
            ' handled by the catch all code (Exception).
            '-----------------------------------------------------------------

            'Rethrow the thread abort exception.
            Throw

        Catch ex As Exception

            'Throw an ApplicationException that contains the
            'CustomMessage.
            Throw New ApplicationException _
             ("clsDbOrder.Insert: Error inserting record to table """ + _
             "Order" + """: " + ex.Message, ex)

        End Try

    End Sub


#End Region


End Class
#End Region
