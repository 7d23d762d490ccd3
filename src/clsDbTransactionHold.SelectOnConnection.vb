' Shared query helpers that read rows of the TransactionHold table over a connection the caller
' supplies, returning either a typed table (clsDtTransactionHold) or a typed data set
' (clsDsTransactionHold). The filtered variants turn each SqlParameter's name, minus its leading
' "@", into a bracketed column name compared against that same parameter, and join all such tests
' with AND. The Like variants switch to LIKE when a value is a String, and the Sort variants
' append the caller's ORDER BY text verbatim. Every method uses a 15-second command timeout, lets
' ThreadAbortException pass through untouched, and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception. No method opens or closes
' the connection itself; SqlDataAdapter.Fill opens a closed connection for the query and closes it
' again, and leaves an already open one open.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "GetDataTable"

    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold

        Try
            ' Collects one predicate per parameter, in the order the arguments were passed, so the
            ' WHERE clause follows that same order.
            Dim aryWhereFields As New List(Of String)

            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            For Each spParam In aspParams

                ' The name serves as both the column reference and the placeholder, so it must
                ' begin with "@". This exception is raised inside the Try, so the catch below
                ' re-wraps it with the "Error retrieving data" prefix.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Trim("@") strips "@" from both ends, so "@StoreID" becomes the column
                ' "[StoreID]". A name that does not match a real column fails on the server and
                ' surfaces as the wrapped exception below.
                aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next
            ' An empty parameter list leaves the query unfiltered, rather than producing a
            ' dangling " WHERE ".
            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray(), " AND ")
            End If

            ' strOrderBy is inserted as raw SQL text and must be a complete column list such as
            ' "[ID]" or "[TransactionTime] DESC". An empty string leaves "ORDER BY" with nothing
            ' after it, which the server rejects.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                ' Seconds allowed for the query before SqlClient gives up and throws; every method
                ' here uses the same limit.
                scmCommand.CommandTimeout = 15
                ' Attaches the caller's own SqlParameter objects to this command. ADO.NET refuses
                ' to add a SqlParameter that already belongs to another command's collection, so
                ' hand each call its own parameter objects.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtTransactionHold
                    ' Fill runs the SELECT and adds the rows to the new typed table, matching
                    ' result columns to table columns by name. No matching rows yields an empty
                    ' table, not Nothing.
                    sdaAdaptor.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' A bare Throw re-raises the abort with its stack trace intact, so it is not hidden
            ' inside the ApplicationException produced by the general handler below.
            Throw
        Catch ex As Exception
            ' The message names GetDataTable for every table variant, including this one, so a
            ' trace shows the method family rather than the exact overload. The original exception
            ' is kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold

        Try
            Dim aryWhereFields As New List(Of String)

            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. Only a String selects LIKE; numbers, dates, Nothing and DBNull.Value
                ' all take the equality branch.
                If TypeOf spParam.Value Is String Then
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If

            Next
            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtTransactionHold
                    sdaAdaptor.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with the verbatim ORDER BY of
    ''' GetDataTableSort. The predicates are built first and the sort is appended last, so the
    ''' clauses always come out in the order SQL requires.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold

        Try
            Dim aryWhereFields As New List(Of String)

            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' As above, only a String Value yields a LIKE test; every other value type is
                ' compared with "=".
                If TypeOf spParam.Value Is String Then
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If

            Next
            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray(), " AND ")
            End If

            ' Appended only after any WHERE clause, because SQL requires ORDER BY to come last.
            ' The text is used exactly as given.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtTransactionHold
                    sdaAdaptor.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Fetches the rows whose [ID] equals intID through a fixed query, with no dynamic clause
    ''' building. If no row matches, the table is empty.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As System.Int32) As clsDtTransactionHold

        Try
            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
                ' int parameter.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtTransactionHold
                    sdaAdaptor.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Overload that takes a single Int32 instead of a ParamArray. A call such as
    ''' GetDataTableSort("[ID]", conn, 5) binds here. The ORDER BY only changes the order among rows
    ''' that share that ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As System.Int32) As clsDtTransactionHold

        Try
            ' The sort text is appended directly after the fixed WHERE, with the same requirement
            ' as the other Sort variants: strOrderBy must be a valid column list.
            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtTransactionHold
                    sdaAdaptor.Fill(dt)

                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSet"

    ''' <summary>
    ''' Reads the entire table, with no filter and no ordering, into a new typed data set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTransactionHold
        Try
            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsTransactionHold
                    ' Fill places the rows in the data set's table named "TransactionHold",
                    ' creating that table if the data set lacks it. Callers that look the table up
                    ' by this name depend on it staying unchanged.
                    sdaAdaptor.Fill(ds, "TransactionHold")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The data-set methods report as GetDataSet regardless of overload, mirroring the
            ' GetDataTable prefix used by the table methods.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Whole table into a data set, in the order given by strOrderBy. As with the other Sort
    ''' variants, the text goes into the SQL unchanged after the FROM clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection) As clsDsTransactionHold
        Try
            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold] ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsTransactionHold
                    ' Same table name as the other data-set methods, so every variant fills the
                    ' same table inside the typed data set.
                    sdaAdaptor.Fill(ds, "TransactionHold")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality-only filtering as in GetDataTableSort, but with no sort and with the result
    ''' returned as a data set. Passing no parameters makes it equivalent to the single-argument
    ''' GetDataSet.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try
            Dim aryWhereFields As New List(Of String)

            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Each parameter becomes "[Column] = @Column"; a String value is matched exactly
                ' here, unlike in the Like variants.
                aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next
            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsTransactionHold
                    sdaAdaptor.Fill(ds, "TransactionHold")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try
            Dim aryWhereFields As New List(Of String)

            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
            Next
            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray(), " AND ")
            End If

            ' Added after the WHERE clause, or directly after FROM when no parameters were passed.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsTransactionHold
                    sdaAdaptor.Fill(ds, "TransactionHold")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' LIKE-for-strings filtering with a data set result and no ordering. It parallels
    ''' GetDataTableLike, but there is no sorted data-set counterpart of the Like variant.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        Try
            Dim aryWhereFields As New List(Of String)

            Dim strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' A String Value produces a LIKE test and any other value produces "=", the same
                ' rule the table-returning Like methods apply.
                If TypeOf spParam.Value Is String Then
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
                End If

            Next
            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdaptor As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsTransactionHold
                    sdaAdaptor.Fill(ds, "TransactionHold")
                    ' The rows are in the "TransactionHold" table of the returned data set. An
                    ' unmatched filter leaves that table empty rather than failing.
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
