' Reads and writes rows of the SQL Server table [Order] through ADO.NET, returning results as
' clsDtOrder tables and clsDrOrder rows. Writes run on a connection and transaction that the
' caller supplies, so they can join a larger unit of work. Every read opens its own connection
' from Settings.RmsConnectionString and closes it before returning. The overloads that take a
' ParamArray of SqlParameter turn each parameter name into a column name, so "@Total" addresses
' [Total], and they attach the same parameter objects to the command to carry the values. Every
' method rethrows ThreadAbortException unchanged and wraps any other failure in an
' ApplicationException whose message names the method and the table.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrder

#Region " Update "

    ''' <summary>
    ''' Writes every editable column of one order in a single statement, so the caller must pass
    ''' current values for all of them, not just the changed ones; an argument left at a default
    ''' such as 0 overwrites the stored value. [DBTimeStamp] is read by the select methods but never
    ''' set here. The command runs on scConnection inside stTransaction, and this method neither
    ''' opens, commits nor rolls back either of them.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intStoreID As Integer, _
                             ByVal intID As Integer, _
                             ByVal blnClosed As Boolean, _
                             ByVal dtTime As Date, _
                             ByVal intType As Integer, _
                             ByVal strComment As String, _
                             ByVal intCustomerID As Integer, _
                             ByVal intShipToID As Integer, _
                             ByVal blnDepositOverride As Boolean, _
                             ByVal decDeposit As Decimal, _
                             ByVal decTax As Decimal, _
                             ByVal decTotal As Decimal, _
                             ByVal dtLastUpdated As Date, _
                             ByVal dtExpirationOrDueDate As Date, _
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
                             ByVal intDefaultTaxChangeReasonCodeID As Integer)
        ' The WHERE clause matches on [ID] alone and [ID] itself is never changed; an ID with no
        ' row updates nothing without raising an error, since the row count from ExecuteNonQuery
        ' is not checked.
        Const strSQL As String = _
         "UPDATE [Order] " & _
         "SET [StoreID] = @StoreID, " & _
             "[Closed] = @Closed, " & _
             "[Time] = @Time, " & _
             "[Type] = @Type, " & _
             "[Comment] = @Comment, " & _
             "[CustomerID] = @CustomerID, " & _
             "[ShipToID] = @ShipToID, " & _
             "[DepositOverride] = @DepositOverride, " & _
             "[Deposit] = @Deposit, " & _
             "[Tax] = @Tax, " & _
             "[Total] = @Total, " & _
             "[LastUpdated] = @LastUpdated, " & _
             "[ExpirationOrDueDate] = @ExpirationOrDueDate, " & _
             "[Taxable] = @Taxable, " & _
             "[SalesRepID] = @SalesRepID, " & _
             "[ReferenceNumber] = @ReferenceNumber, " & _
             "[ShippingChargeOnOrder] = @ShippingChargeOnOrder, " & _
             "[ShippingChargeOverride] = @ShippingChargeOverride, " & _
             "[ShippingServiceID] = @ShippingServiceID, " & _
             "[ShippingTrackingNumber] = @ShippingTrackingNumber, " & _
             "[ShippingNotes] = @ShippingNotes, " & _
             "[ReasonCodeID] = @ReasonCodeID, " & _
             "[ExchangeID] = @ExchangeID, " & _
             "[ChannelType] = @ChannelType, " & _
             "[DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, " & _
             "[DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, " & _
             "[DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID " & _
         "WHERE [ID] = @ID"
        ' The Try covers building and running the command, so any failure there, such as a closed
        ' connection or a transaction from another connection, reaches the handlers below.
        Try
            ' The Using disposes the command even when ExecuteNonQuery throws, while the
            ' connection and transaction stay with the caller as they were.
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is in seconds: a statement that waits longer than 15 seconds, for
                ' example on locks held by another transaction, fails and is reported through the
                ' wrapper below.
                cmdTemp.CommandTimeout = 15
                ' Each parameter carries an explicit SqlDbType instead of one inferred from the
                ' .NET value, so Decimal amounts go as Money and Date values as DateTime; the
                ' names must match the placeholders in strSQL exactly, while their order here does
                ' not matter.
                cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdTemp.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdTemp.Parameters.Add("@Closed", SqlDbType.Bit).Value = blnClosed
                cmdTemp.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cmdTemp.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                ' NVarChar parameters are added without a size, so the length is taken from the
                ' string supplied.
                cmdTemp.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdTemp.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                cmdTemp.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                cmdTemp.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                cmdTemp.Parameters.Add("@Deposit", SqlDbType.Money).Value = decDeposit
                cmdTemp.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdTemp.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cmdTemp.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdTemp.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                cmdTemp.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                cmdTemp.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdTemp.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                cmdTemp.Parameters.Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = decShippingChargeOnOrder
                cmdTemp.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                cmdTemp.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                cmdTemp.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                cmdTemp.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                cmdTemp.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                cmdTemp.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                cmdTemp.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                cmdTemp.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                cmdTemp.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                cmdTemp.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                cmdTemp.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            ' Rethrown unchanged; without this clause the general Exception clause below would
            ' also catch it and wrap it in an ApplicationException.
            Throw

        Catch ex As Exception

            ' Every other failure, including a SqlException from the server, becomes an
            ' ApplicationException whose message starts with the method and table names and whose
            ' InnerException holds the original, so a caller that needs the SQL error number must
            ' look at InnerException.
            Throw New ApplicationException("clsDbOrder.Update: Error updating record in table ""Order"": " & ex.Message, ex)

        End Try
    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlParameter)
        Dim lstFields As New List(Of String)
        Dim strSQL As String

        ' The name check sits inside the Try, so the ApplicationException raised for a bad name is
        ' caught by the general clause below and rethrown wrapped, with the "clsDbOrder.Update"
        ' prefix in front of its own message.
        Try
            'Check for correct parameter names (must have leading "@")
            For Each spTemp As SqlParameter In aspParams
                If Not spTemp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                ' TrimStart strips every leading "@" to form the column name, while the full
                ' parameter name stays as the placeholder; the name goes into the SQL text as
                ' written between brackets, so it must be an exact column name of [Order] or the
                ' server rejects the statement.
                lstFields.Add("[" & spTemp.ParameterName.TrimStart("@"c) & "] = " & spTemp.ParameterName)
            Next
            ' With no parameters the SET list is empty and the statement becomes "UPDATE [Order]
            ' SET  WHERE [ID] = @ID", which the server rejects, so at least one parameter is
            ' needed.
            strSQL = "UPDATE [Order] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's own SqlParameter objects, so their names, types
                ' and values reach the server exactly as the caller built them.
                cmdTemp.Parameters.AddRange(aspParams)
                cmdTemp.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Uses the same wrapping and message prefix as the full overload, so the message alone
            ' does not tell which Update overload failed.
            Throw New ApplicationException("clsDbOrder.Update: Error updating record in table ""Order"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " GetDataRow "

    ''' <summary>
    ''' Returns a DataRow containing the first row of the table "Order"
    ''' </summary>
    ''' <returns>A DataRow containing the first row</returns>
    Friend Shared Function GetDataRow() As clsDrOrder
        ' Stays Nothing unless the query returns a row, so an empty table yields Nothing rather
        ' than an exception.
        Dim drTemp As clsDrOrder = Nothing
        ' There is no WHERE or ORDER BY, so every row of [Order] is read into memory and the
        ' server decides which row comes first; the column list is the same in all the select
        ' methods and includes [DBTimeStamp], which the updates never write.
        Const strSQL As String = _
         "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[Closed], " & _
             "[Time], " & _
             "[Type], " & _
             "[Comment], " & _
             "[CustomerID], " & _
             "[ShipToID], " & _
             "[DepositOverride], " & _
             "[Deposit], " & _
             "[Tax], " & _
             "[Total], " & _
             "[LastUpdated], " & _
             "[ExpirationOrDueDate], " & _
             "[Taxable], " & _
             "[SalesRepID], " & _
             "[ReferenceNumber], " & _
             "[ShippingChargeOnOrder], " & _
             "[ShippingChargeOverride], " & _
             "[ShippingServiceID], " & _
             "[ShippingTrackingNumber], " & _
             "[ShippingNotes], " & _
             "[DBTimeStamp], " & _
             "[ReasonCodeID], " & _
             "[ExchangeID], " & _
             "[ChannelType], " & _
             "[DefaultDiscountReasonCodeID], " & _
             "[DefaultReturnReasonCodeID], " & _
             "[DefaultTaxChangeReasonCodeID] " & _
         "FROM [Order]"
        Try
            ' A fresh connection is opened for this read alone and takes no part in any
            ' transaction the caller holds for Update.
            Using cnTemp As New SqlConnection(Settings.RmsConnectionString)
                cnTemp.Open()
                Using cmdTemp As New SqlCommand(strSQL, cnTemp)
                    cmdTemp.CommandTimeout = 15
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        Using dtTemp As New clsDtOrder
                            ' Fill loads the rows into clsDtOrder; because the connection is
                            ' already open, the adapter leaves it open for the Close below.
                            daTemp.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                ' Only the first row is kept; the other rows are dropped when the
                                ' table's Using block ends.
                                drTemp = dtTemp.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                ' Close runs only on success; when an exception escapes, the Using block still
                ' disposes the connection.
                cnTemp.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            ' Rethrown unchanged so that the general clause below does not wrap it.
            Throw

        Catch ex As Exception

            ' Any other failure is wrapped with the "clsDbOrder.GetDataRow" prefix, with the
            ' original kept as InnerException.
            Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)

        End Try
        ' Reached only when no exception was thrown, and returns either the first row or Nothing.
        Return drTemp
    End Function

    ''' <summary>
    ''' Returns a DataRow containing the requested data
    ''' </summary>
    ''' <param name="aspParams">Zero or more parameters to filter the search (e.g. intID, intStoreID)</param>
    ''' <returns>A DataRow containing the requested data</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrOrder
        ' Each supplied parameter becomes an equality test, and the tests are joined by AND, so
        ' the result is the first row matching all of them, or Nothing when no row matches. For
        ' example, "@StoreID" = 2 and "@Closed" = False give "WHERE [StoreID] = @StoreID AND
        ' [Closed] = @Closed". With no parameters it reads the whole table, like the parameterless
        ' overload.
        Dim drTemp As clsDrOrder = Nothing
        Dim lstWhere As New List(Of String)
        Dim strSQL As String = _
         "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[Closed], " & _
             "[Time], " & _
             "[Type], " & _
             "[Comment], " & _
             "[CustomerID], " & _
             "[ShipToID], " & _
             "[DepositOverride], " & _
             "[Deposit], " & _
             "[Tax], " & _
             "[Total], " & _
             "[LastUpdated], " & _
             "[ExpirationOrDueDate], " & _
             "[Taxable], " & _
             "[SalesRepID], " & _
             "[ReferenceNumber], " & _
             "[ShippingChargeOnOrder], " & _
             "[ShippingChargeOverride], " & _
             "[ShippingServiceID], " & _
             "[ShippingTrackingNumber], " & _
             "[ShippingNotes], " & _
             "[DBTimeStamp], " & _
             "[ReasonCodeID], " & _
             "[ExchangeID], " & _
             "[ChannelType], " & _
             "[DefaultDiscountReasonCodeID], " & _
             "[DefaultReturnReasonCodeID], " & _
             "[DefaultTaxChangeReasonCodeID] " & _
         "FROM [Order]"
        Try
            'Add the WHERE clause
            'Check for correct parameter names (must have leading "@")
            For Each spTemp As SqlParameter In aspParams
                ' A name without a leading "@" would not match any placeholder, so it is refused
                ' before any SQL is built; the refusal is then wrapped by the general handler
                ' below.
                If Not spTemp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name, where the Update overload uses
                ' TrimStart and removes it only from the start.
                lstWhere.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' Join here is the Visual Basic Strings.Join; the clause is appended only when at
                ' least one condition exists, so an empty aspParams still leaves a valid query
                ' with no filter.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using cnTemp As New SqlConnection(Settings.RmsConnectionString)
                cnTemp.Open()
                Using cmdTemp As New SqlCommand(strSQL, cnTemp)
                    cmdTemp.CommandTimeout = 15
                    ' The parameters are added after the SQL text has been built from their names,
                    ' so each placeholder in the WHERE clause has exactly one matching parameter.
                    cmdTemp.Parameters.AddRange(aspParams)
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        Using dtTemp As New clsDtOrder
                            daTemp.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                ' Without ORDER BY, when several rows match, the server decides
                                ' which one comes first.
                                drTemp = dtTemp.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnTemp.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)

        End Try
        ' Returns the first matching row, or Nothing when the filter matched no row.
        Return drTemp
    End Function

    ''' <summary>
    ''' Returns a DataRow containing the requested data using the "LIKE" operator instead of "=" for string parameters
    ''' </summary>
    ''' <param name="aspParams">Zero or more parameters to filter the search (e.g. intID, intStoreID)</param>
    ''' <returns>A DataRow containing the requested data</returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrOrder
        ' Builds its filter like GetDataRow(aspParams) but chooses the operator for each parameter
        ' from the runtime type of its Value. For example, "@ReferenceNumber" = "INV%" and
        ' "@StoreID" = 1 give "WHERE [ReferenceNumber] LIKE @ReferenceNumber AND [StoreID] =
        ' @StoreID", which matches the first order in store 1 whose reference starts with INV.
        Dim drTemp As clsDrOrder = Nothing
        Dim lstWhere As New List(Of String)
        Dim strSQL As String = _
         "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[Closed], " & _
             "[Time], " & _
             "[Type], " & _
             "[Comment], " & _
             "[CustomerID], " & _
             "[ShipToID], " & _
             "[DepositOverride], " & _
             "[Deposit], " & _
             "[Tax], " & _
             "[Total], " & _
             "[LastUpdated], " & _
             "[ExpirationOrDueDate], " & _
             "[Taxable], " & _
             "[SalesRepID], " & _
             "[ReferenceNumber], " & _
             "[ShippingChargeOnOrder], " & _
             "[ShippingChargeOverride], " & _
             "[ShippingServiceID], " & _
             "[ShippingTrackingNumber], " & _
             "[ShippingNotes], " & _
             "[DBTimeStamp], " & _
             "[ReasonCodeID], " & _
             "[ExchangeID], " & _
             "[ChannelType], " & _
             "[DefaultDiscountReasonCodeID], " & _
             "[DefaultReturnReasonCodeID], " & _
             "[DefaultTaxChangeReasonCodeID] " & _
         "FROM [Order]"
        Try
            'Add the WHERE clause
            'Check for correct parameter names (must have leading "@")
            For Each spTemp As SqlParameter In aspParams
                If Not spTemp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                ' The test looks at Value, not at the declared SqlDbType, so a parameter typed
                ' NVarChar whose Value is Nothing or DBNull still gets "=".
                If TypeOf spTemp.Value Is String Then
                    ' LIKE treats "%" and "_" in the value as wildcards, so the caller adds them
                    ' where needed; a value with no wildcards behaves much like equality.
                    lstWhere.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)
                Else
                    ' Numbers, dates and booleans keep exact equality, the same as in
                    ' GetDataRow(aspParams).
                    lstWhere.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using cnTemp As New SqlConnection(Settings.RmsConnectionString)
                cnTemp.Open()
                Using cmdTemp As New SqlCommand(strSQL, cnTemp)
                    cmdTemp.CommandTimeout = 15
                    cmdTemp.Parameters.AddRange(aspParams)
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        Using dtTemp As New clsDtOrder
                            daTemp.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                drTemp = dtTemp.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnTemp.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Failures are reported with the "clsDbOrder.GetDataRow" prefix, the same text the
            ' GetDataRow overloads use.
            Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)

        End Try
        ' Returns the first row matching every condition, or Nothing when none matched.
        Return drTemp
    End Function

    ''' <summary>
    ''' Returns a DataRow containing the data for the specified ID
    ''' </summary>
    ''' <param name="intID">[ID]</param>
    ''' <returns>A DataRow containing the requested data</returns>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrOrder
        ' Returns the row whose [ID] equals intID, keeping only the first row if the query returns
        ' more than one, and stays Nothing when no row has that ID.
        Dim drTemp As clsDrOrder = Nothing
        Const strSQL As String = _
         "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[Closed], " & _
             "[Time], " & _
             "[Type], " & _
             "[Comment], " & _
             "[CustomerID], " & _
             "[ShipToID], " & _
             "[DepositOverride], " & _
             "[Deposit], " & _
             "[Tax], " & _
             "[Total], " & _
             "[LastUpdated], " & _
             "[ExpirationOrDueDate], " & _
             "[Taxable], " & _
             "[SalesRepID], " & _
             "[ReferenceNumber], " & _
             "[ShippingChargeOnOrder], " & _
             "[ShippingChargeOverride], " & _
             "[ShippingServiceID], " & _
             "[ShippingTrackingNumber], " & _
             "[ShippingNotes], " & _
             "[DBTimeStamp], " & _
             "[ReasonCodeID], " & _
             "[ExchangeID], " & _
             "[ChannelType], " & _
             "[DefaultDiscountReasonCodeID], " & _
             "[DefaultReturnReasonCodeID], " & _
             "[DefaultTaxChangeReasonCodeID] " & _
         "FROM [Order] " & _
         "WHERE [ID] = @ID"
        Try
            Using cnTemp As New SqlConnection(Settings.RmsConnectionString)
                cnTemp.Open()
                Using cmdTemp As New SqlCommand(strSQL, cnTemp)
                    cmdTemp.CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Integer argument and gives
                    ' an Int parameter, where the other methods set SqlDbType explicitly.
                    cmdTemp.Parameters.AddWithValue("@ID", intID)
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        Using dtTemp As New clsDtOrder
                            daTemp.Fill(dtTemp)
                            If dtTemp.Rows.Count > 0 Then
                                drTemp = dtTemp.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnTemp.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)

        End Try
        ' Nothing here means the ID was not found; a database failure never reaches this line
        ' because it throws instead.
        Return drTemp
    End Function

#End Region

#Region " GetDataTable "

    ''' <summary>
    ''' Returns a DataTable containing the entire database table
    ''' </summary>
    Friend Shared Overloads Function GetDataTable() As clsDtOrder
        ' dtTemp is assigned only inside the Try, and any failure leaves through a Throw, so
        ' Return never hands back an unassigned table.
        Dim dtTemp As clsDtOrder

        Const strSQL As String = _
         "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[Closed], " & _
             "[Time], " & _
             "[Type], " & _
             "[Comment], " & _
             "[CustomerID], " & _
             "[ShipToID], " & _
             "[DepositOverride], " & _
             "[Deposit], " & _
             "[Tax], " & _
             "[Total], " & _
             "[LastUpdated], " & _
             "[ExpirationOrDueDate], " & _
             "[Taxable], " & _
             "[SalesRepID], " & _
             "[ReferenceNumber], " & _
             "[ShippingChargeOnOrder], " & _
             "[ShippingChargeOverride], " & _
             "[ShippingServiceID], " & _
             "[ShippingTrackingNumber], " & _
             "[ShippingNotes], " & _
             "[DBTimeStamp], " & _
             "[ReasonCodeID], " & _
             "[ExchangeID], " & _
             "[ChannelType], " & _
             "[DefaultDiscountReasonCodeID], " & _
             "[DefaultReturnReasonCodeID], " & _
             "[DefaultTaxChangeReasonCodeID] " & _
         "FROM [Order]"

        Try
            Using cnTemp As New SqlConnection(Settings.RmsConnectionString)
                cnTemp.Open()
                Using cmdTemp As New SqlCommand(strSQL, cnTemp)
                    cmdTemp.CommandTimeout = 15
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        ' The table is created outside any Using because it is the return value;
                        ' ownership passes to the caller along with every row of [Order].
                        dtTemp = New clsDtOrder
                        daTemp.Fill(dtTemp)
                    End Using
                End Using
                cnTemp.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Wrapped with the "clsDbOrder.GetDataTable" prefix, with the original exception kept
            ' as InnerException.
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)

        End Try
        ' An empty [Order] table yields an empty clsDtOrder, not Nothing.
        Return dtTemp
    End Function

    ''' <summary>
    ''' Returns a DataTable containing the entire database table;
    ''' the results are ordered by the specified column and/or expressions
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtOrder
        ' Returns every row of [Order] sorted by strOrderBy. The string is inserted into the SQL
        ' text exactly as given, not as a parameter, so it must be valid ORDER BY syntax made of
        ' columns or expressions. For example, "[Time] DESC, [ID]" ends the statement with "ORDER
        ' BY [Time] DESC, [ID]". An empty string leaves nothing after ORDER BY, and the server
        ' rejects the statement.
        Dim dtTemp As clsDtOrder

        Dim strSQL As String = _
         "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[Closed], " & _
             "[Time], " & _
             "[Type], " & _
             "[Comment], " & _
             "[CustomerID], " & _
             "[ShipToID], " & _
             "[DepositOverride], " & _
             "[Deposit], " & _
             "[Tax], " & _
             "[Total], " & _
             "[LastUpdated], " & _
             "[ExpirationOrDueDate], " & _
             "[Taxable], " & _
             "[SalesRepID], " & _
             "[ReferenceNumber], " & _
             "[ShippingChargeOnOrder], " & _
             "[ShippingChargeOverride], " & _
             "[ShippingServiceID], " & _
             "[ShippingTrackingNumber], " & _
             "[ShippingNotes], " & _
             "[DBTimeStamp], " & _
             "[ReasonCodeID], " & _
             "[ExchangeID], " & _
             "[ChannelType], " & _
             "[DefaultDiscountReasonCodeID], " & _
             "[DefaultReturnReasonCodeID], " & _
             "[DefaultTaxChangeReasonCodeID] " & _
         "FROM [Order] " & _
         "ORDER BY " & strOrderBy

        Try
            Using cnTemp As New SqlConnection(Settings.RmsConnectionString)
                cnTemp.Open()
                Using cmdTemp As New SqlCommand(strSQL, cnTemp)
                    cmdTemp.CommandTimeout = 15
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        dtTemp = New clsDtOrder
                        ' As in GetDataTable, the filled table is not disposed here because it is
                        ' handed to the caller.
                        daTemp.Fill(dtTemp)
                    End Using
                End Using
                cnTemp.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Reported under the "clsDbOrder.GetDataTable" prefix, shared with the other
            ' GetDataTable overloads, so an error in the ORDER BY text shows up under that name.
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)

        End Try
        Return dtTemp
    End Function

    ''' <summary>
    ''' Returns a DataTable containing the requested data
    ''' </summary>
    ''' <param name="aspParams">Zero or more parameters to filter the search (e.g. intID, intStoreID)</param>
    Friend Shared Overloads Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder
        ' Applies the same AND-joined equality filter as GetDataRow(aspParams) but returns every
        ' matching row instead of only the first. No match gives an empty table, and no parameters
        ' give the whole table.
        Dim dtTemp As clsDtOrder
        Dim lstWhere As New List(Of String)
        Dim strSQL As String = _
         "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[Closed], " & _
             "[Time], " & _
             "[Type], " & _
             "[Comment], " & _
             "[CustomerID], " & _
             "[ShipToID], " & _
             "[DepositOverride], " & _
             "[Deposit], " & _
             "[Tax], " & _
             "[Total], " & _
             "[LastUpdated], " & _
             "[ExpirationOrDueDate], " & _
             "[Taxable], " & _
             "[SalesRepID], " & _
             "[ReferenceNumber], " & _
             "[ShippingChargeOnOrder], " & _
             "[ShippingChargeOverride], " & _
             "[ShippingServiceID], " & _
             "[ShippingTrackingNumber], " & _
             "[ShippingNotes], " & _
             "[DBTimeStamp], " & _
             "[ReasonCodeID], " & _
             "[ExchangeID], " & _
             "[ChannelType], " & _
             "[DefaultDiscountReasonCodeID], " & _
             "[DefaultReturnReasonCodeID], " & _
             "[DefaultTaxChangeReasonCodeID] " & _
         "FROM [Order]"

        Try
            'Add the WHERE clause
            'Check for correct parameter names (must have leading "@")
            For Each spTemp As SqlParameter In aspParams
                If Not spTemp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                ' Each condition compares the column with its own placeholder, so a single
                ' parameter serves as both the column name and the value.
                lstWhere.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
            Next
            ' The WHERE clause is added only when a condition exists, because "WHERE" followed by
            ' nothing would be rejected by the server.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using cnTemp As New SqlConnection(Settings.RmsConnectionString)
                cnTemp.Open()
                Using cmdTemp As New SqlCommand(strSQL, cnTemp)
                    cmdTemp.CommandTimeout = 15
                    cmdTemp.Parameters.AddRange(aspParams)
                    Using daTemp As New SqlDataAdapter(cmdTemp)
                        ' Created inside the adapter block but not disposed, because it is the
                        ' return value.
                        dtTemp = New clsDtOrder
                        daTemp.Fill(dtTemp)
                    End Using
                End Using
                cnTemp.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Wrapped like the other GetDataTable overloads, with the original error as
            ' InnerException.
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)

        End Try
        ' Returns the filled table, which may hold zero, one or many rows.
        Return dtTemp
    End Function

#End Region

End Class
