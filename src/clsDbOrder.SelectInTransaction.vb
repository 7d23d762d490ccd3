' Reads rows of the SQL Server [Order] table into typed containers, always through a
' caller-supplied connection and transaction, so each read runs inside whatever transaction the
' caller holds. Each method builds a SELECT of the same fixed column list, optionally narrowed by
' a WHERE clause and sorted by caller-supplied ORDER BY text. It then runs the query through a
' SqlDataAdapter with a 15-second timeout and returns a clsDrOrder row, a clsDtOrder table or a
' clsDsOrder set. The ParamArray variants turn each SqlParameter name into a column condition
' joined with AND; the Like variants use LIKE for string values, and every other case uses
' equality. Failures other than thread aborts are rethrown as ApplicationException with the
' original kept as the inner exception. No state is shared between calls: each method creates and
' disposes its own command and adapter.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrder

#Region " Select Methods "

#Region " GetDataRowLike "

        ''' <summary>
        ''' Gets a single Order data row that matches the specified parameters.
        ''' </summary>
        ''' <returns>Returns an Order data row.</returns>
        ''' <remarks>String parameter values are compared with an SQL 'LIKE' clause, so a <c>%</c> 
        ''' in them acts as a wildcard.</remarks>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Shared Function GetDataRowLike( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDrOrder

            ' Stays Nothing unless the query returns at least one row, so callers must test for
            ' Nothing to detect that no order matched.
            Dim drbOrder As clsDrOrder = Nothing
            Try

                ' Collects one condition per parameter; they are later joined with AND, so a row
                ' must satisfy every condition to be returned.
                Dim alstrWhere As New List(Of String)
                ' The same column list is repeated in every method of this file; Fill matches
                ' these result columns to the columns of clsDtOrder by name.
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order]"
                ' Each parameter name doubles as the column name: '@CustomerID' produces a
                ' condition on [CustomerID] and binds to @CustomerID. The name must therefore
                ' equal a column of [Order], or SQL Server rejects the query when it runs.
                For Each sprmParameter As SqlParameter In aspParams
                    ' A name without a leading '@' is rejected before any SQL is sent. This
                    ' ApplicationException is itself caught by the generic handler below and
                    ' wrapped in a second ApplicationException.
                    If Not sprmParameter.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                         & sprmParameter.ParameterName)
                    End If
                    ' Only values of type String use LIKE; Integer, Date, Boolean and DBNull
                    ' values take the '=' branch. A DBNull value therefore yields '[Col] = @Col',
                    ' which matches no row under SQL Server's default ANSI_NULLS setting.
                    If TypeOf sprmParameter.Value Is String Then
                        ' Trim strips '@' from both ends of the name. So '@Comment' with value
                        ' 'Late%' gives '[Comment] LIKE @Comment' and matches comments that start
                        ' with 'Late'. A value with no wildcard characters acts as an exact
                        ' comparison.
                        alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] LIKE " & sprmParameter.ParameterName)
                    Else
                        alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
                    End If
                Next
                ' With an empty parameter array the WHERE clause is skipped, so the query reads
                ' the whole table and the first row of the whole table is returned.
                If alstrWhere.Count > 0 Then
                    ' Two parameters, @CustomerID = 5 and @Comment = 'A%', give ' WHERE
                    ' [CustomerID] = @CustomerID AND [Comment] LIKE @Comment'.
                    strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
                End If

                ' The transaction goes to the command because SqlClient refuses to run a command
                ' on a connection with a pending local transaction unless the command carries that
                ' transaction. When stTransaction is Nothing, the connection must have no
                ' transaction in progress.
                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    ' CommandTimeout is in seconds; a query still running after 15 seconds raises
                    ' a SqlException, which the generic catch wraps.
                    scmCommand.CommandTimeout = 15
                    ' The caller's parameter objects are attached by name, so their names must
                    ' match the placeholders written into the WHERE text above; their order in the
                    ' array does not matter.
                    scmCommand.Parameters.AddRange(aspParams)

                    ' Fill opens the connection if it is closed and closes it again afterwards. An
                    ' already open connection, which a live transaction needs, is left open.
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Using dtbOrder As New clsDtOrder
                            ' Every matching row is loaded into the table, not just one; only the
                            ' first is kept below.
                            sdaAdapter.Fill(dtbOrder)
                            ' When several rows match, the first is taken. Because the query has
                            ' no ORDER BY, SQL Server decides which matching row comes first.
                            If dtbOrder.Rows.Count > 0 Then
                                ' The assignment relies on clsDtOrder holding clsDrOrder rows; any
                                ' other row type raises a cast error, which the generic catch
                                ' wraps.
                                drbOrder = dtbOrder.Rows(0)
                            End If
                        End Using
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                ' A ThreadAbortException is rethrown unchanged so that a thread abort does not
                ' reach callers disguised as a data error by the handler below.
                Throw
            Catch exError As Exception
                ' Every other failure, including the missing-'@' check above, becomes an
                ' ApplicationException. Its message appends the original message, and its
                ' InnerException keeps the original exception for diagnosis.
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            ' Nothing here means no row matched the conditions.
            Return drbOrder

        End Function

#End Region

#Region " GetDataRow "

        ''' <summary>
        ''' Gets a single Order data row by the specified ID.
        ''' </summary>
        ''' <returns>Returns an Order data row.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Shared Function GetDataRow( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal intID As Integer) As clsDrOrder

            ' Remains Nothing when no order has the given ID.
            Dim drbOrder As clsDrOrder = Nothing
            Try

                ' The ID is bound as @ID rather than written into the text, so the SQL text is
                ' identical for every call.
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order] WHERE [ID] = @ID"

                ' Runs inside the caller's transaction, as every method here does, so it sees that
                ' transaction's uncommitted changes to [Order].
                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as int.
                    scmCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Using dtbOrder As New clsDtOrder
                            sdaAdapter.Fill(dtbOrder)
                            ' If several rows share the ID, only the first is returned; if none
                            ' does, the result stays Nothing.
                            If dtbOrder.Rows.Count > 0 Then
                                drbOrder = dtbOrder.Rows(0)
                            End If
                        End Using
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                ' Rethrown unwrapped for the same reason as in GetDataRowLike.
                Throw
            Catch exError As Exception
                ' The original exception stays available as InnerException.
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return drbOrder

        End Function

#End Region

#Region " GetDataTable "

        ''' <summary>
        ''' Gets a data table containing all rows and columns from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction) As clsDtOrder

            ' Assigned only inside the Try; every failure path throws, so the Return below never
            ' sees an unassigned table.
            Dim dtbOrder As clsDtOrder
            Try

                ' There is no WHERE clause, so every row of [Order] is loaded into memory in a
                ' single Fill.
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order]"

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    ' The same 15-second limit applies here, even though this query returns the
                    ' whole table.
                    scmCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        ' A new table is created on each call and is not disposed here; the caller
                        ' owns the returned table.
                        dtbOrder = New clsDtOrder
                        ' An empty [Order] table yields an empty clsDtOrder, not Nothing.
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                ' Failures are wrapped the same way as in the single-row methods, with the
                ' original kept as InnerException.
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

        ''' <summary>
        ''' Gets a data table containing all rows and columns from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction) As clsDtOrder

            Dim dtbOrder As clsDtOrder
            Try

                ' strOrderBy is appended as SQL text, so it must be a valid ORDER BY list such as
                ' '[Time] DESC, [ID]'. An empty string leaves a bare 'ORDER BY', which fails with
                ' a syntax error that is wrapped below.
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order] ORDER BY " & strOrderBy

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        ' A new table each call, owned by the caller.
                        dtbOrder = New clsDtOrder
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

        ''' <summary>
        ''' Gets a data table containing the specified rows from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

            Dim dtbOrder As clsDtOrder
            Try

                ' Conditions for this overload are always equality tests.
                Dim alstrWhere As New List(Of String)
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order]"
                ' Unlike the Like variants, every parameter becomes an equality test whatever its
                ' value type, so a '%' in a string value is matched literally.
                For Each sprmParameter As SqlParameter In aspParams
                    If Not sprmParameter.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                         & sprmParameter.ParameterName)
                    End If
                    ' Example: @StoreID = 2 and @Closed = False give '[StoreID] = @StoreID AND
                    ' [Closed] = @Closed'.
                    alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
                Next
                ' With no parameters there is no WHERE clause, so the result is the same as the
                ' parameterless overload's.
                If alstrWhere.Count > 0 Then
                    strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
                End If

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15
                    ' The text is complete before the parameters are attached; SqlClient binds
                    ' them to the placeholders by name.
                    scmCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        dtbOrder = New clsDtOrder
                        ' The table may come back empty when no row satisfies all conditions.
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

        ''' <summary>
        ''' Gets a data table containing the specified rows from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

            Dim dtbOrder As clsDtOrder
            Try

                Dim alstrWhere As New List(Of String)
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order]"
                ' Same name check and equality-only conditions as the unsorted overload.
                For Each sprmParameter As SqlParameter In aspParams
                    If Not sprmParameter.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                         & sprmParameter.ParameterName)
                    End If
                    alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
                Next
                If alstrWhere.Count > 0 Then
                    strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
                End If
                ' SQL requires ORDER BY after WHERE, so it is appended last. With no parameters it
                ' follows 'FROM [Order]' directly, for example ' ORDER BY [Total] DESC'.
                strSql &= " ORDER BY " & strOrderBy

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15
                    ' The caller's parameters bind to the '@' placeholders written above.
                    scmCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        dtbOrder = New clsDtOrder
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

#End Region

#Region " GetDataTableLike "

        ''' <summary>
        ''' Gets a data table containing the specified rows from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <remarks>String parameter values are compared with an SQL 'LIKE' clause, so a <c>%</c> 
        ''' in them acts as a wildcard.</remarks>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTableLike( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

            Dim dtbOrder As clsDtOrder
            Try

                Dim alstrWhere As New List(Of String)
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order]"
                ' Same name rule as the other filtered methods: the parameter name minus its '@'
                ' must be a column of [Order].
                For Each sprmParameter As SqlParameter In aspParams
                    If Not sprmParameter.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                         & sprmParameter.ParameterName)
                    End If
                    ' String values use LIKE, so '%' and '_' in them act as wildcards. To match
                    ' those characters literally, the value must escape them with SQL Server's
                    ' bracket syntax, for example '[%]'.
                    If TypeOf sprmParameter.Value Is String Then
                        alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] LIKE " & sprmParameter.ParameterName)
                    Else
                        alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
                    End If
                Next
                ' With an empty parameter array the whole table is returned.
                If alstrWhere.Count > 0 Then
                    strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
                End If

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15
                    ' Parameter values are sent as values, never as SQL text; only the names are
                    ' written into the query.
                    scmCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        dtbOrder = New clsDtOrder
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

        ''' <summary>
        ''' Gets a data table containing the specified rows from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <remarks>String parameter values are compared with an SQL 'LIKE' clause, so a <c>%</c> 
        ''' in them acts as a wildcard.</remarks>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTableLikeSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

            Dim dtbOrder As clsDtOrder
            Try

                Dim alstrWhere As New List(Of String)
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order]"
                ' Builds the same conditions as GetDataTableLike before the sort is added.
                For Each sprmParameter As SqlParameter In aspParams
                    If Not sprmParameter.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                         & sprmParameter.ParameterName)
                    End If
                    ' A string value such as '%Smith%' on @Comment matches any comment containing
                    ' 'Smith'; non-string values compare with '='.
                    If TypeOf sprmParameter.Value Is String Then
                        alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] LIKE " & sprmParameter.ParameterName)
                    Else
                        alstrWhere.Add("[" & sprmParameter.ParameterName.Trim("@"c) & "] = " & sprmParameter.ParameterName)
                    End If
                Next
                If alstrWhere.Count > 0 Then
                    strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
                End If
                ' Appended after the optional WHERE; an empty strOrderBy leaves a bare 'ORDER BY',
                ' a syntax error that is wrapped below.
                strSql &= " ORDER BY " & strOrderBy

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15
                    ' Placeholder names in the text must match these parameter names exactly.
                    scmCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        dtbOrder = New clsDtOrder
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

#End Region

#Region " GetDataTable By Parent ID "

        ''' <summary>
        ''' Gets a data table containing the specified rows from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal intID As Integer) As clsDtOrder

            Dim dtbOrder As clsDtOrder
            Try

                ' Filters on [ID] alone, so the table holds the orders whose ID equals intID, or
                ' no rows when none does.
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order] WHERE [ID] = @ID"

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15
                    ' Bound as int in the same way as in GetDataRow.
                    scmCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        dtbOrder = New clsDtOrder
                        ' Unlike GetDataRow, every matching row is kept rather than only the
                        ' first.
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

        ''' <summary>
        ''' Gets a data table containing the specified rows from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order data table.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Overloads Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal intID As Integer) As clsDtOrder

            Dim dtbOrder As clsDtOrder
            Try

                ' The WHERE clause is fixed to [ID], so strOrderBy only changes the order of rows
                ' that share the given ID.
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order] WHERE [ID] = @ID ORDER BY " & strOrderBy

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15
                    ' Parameter name and type are the same as in the unsorted overload.
                    scmCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        dtbOrder = New clsDtOrder
                        sdaAdapter.Fill(dtbOrder)
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            Return dtbOrder

        End Function

#End Region

#Region " GetDataSet "

        ''' <summary>
        ''' Gets a data set containing a single table containing all rows and columns from the database.
        ''' </summary>
        ''' <returns>Returns an instance of an Order table wrapped in a data set.</returns>
        ''' <exception cref="ApplicationException">Thrown when an SQL error occurs.</exception>
        Friend Shared Function GetDataSet( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction) As clsDsOrder

            ' Assigned only inside the Try; any failure throws before the Return.
            Dim dtsOrder As clsDsOrder
            Try

                ' Same full-table query as the parameterless GetDataTable, but the result is
                ' delivered inside a data set.
                Dim strSql As String = _
                 "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
                  "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
                  "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
                  "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
                  "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
                  "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                  "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] " & _
                  "FROM [Order]"

                Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                    scmCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        ' A new data set is created on each call and is not disposed here; the
                        ' caller owns it.
                        dtsOrder = New clsDsOrder
                        ' The second argument names the target table. Rows go into the data set's
                        ' table called 'Order', which Fill creates if the data set has no table by
                        ' that name.
                        sdaAdapter.Fill(dtsOrder, "Order")
                    End Using

                End Using

            Catch exError As Threading.ThreadAbortException
                Throw
            Catch exError As Exception
                ' The message names GetDataSet and keeps the original as InnerException.
                Throw New ApplicationException( _
                 "clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & exError.Message, _
                 exError)
            End Try
            ' Returns a data set whose 'Order' table may be empty, but the data set itself is
            ' never Nothing on success.
            Return dtsOrder

        End Function

#End Region

#End Region

End Class
