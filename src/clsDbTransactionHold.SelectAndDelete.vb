' Reads rows of the TransactionHold table into the typed clsDsTransactionHold DataSet, and deletes
' rows by ID, through shared methods on this partial class. The filtered readers turn each
' SqlParameter's name into a column test and join the tests with AND. They then bind the same
' parameter objects to the command and let a SqlDataAdapter fill the typed table named
' TransactionHold. The Sort variants append a caller-supplied ORDER BY, and the Like variants use
' LIKE for string values. Reads run on the caller's connection and optional transaction, while
' Delete either opens its own connection from Settings.RmsConnectionString or uses the caller's;
' every method rethrows ThreadAbortException unchanged and wraps other failures in an
' ApplicationException with the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold
    ''' <summary>
    ''' Returns a DataSet containing records from the table TransactionHold for which the specified criteria matches.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHold
        ' One Try covers both building and running the query, so a bad parameter name and a
        ' database failure both reach the same Catch blocks below.
        Try
            ' Load SqlParameter objects into list for our WHERE clause, which will filter data fetched (if any is passed in)
            Dim asCriteria As New List(Of String)
            ' Each parameter name serves as both the column and the placeholder: a parameter named
            ' "@StoreID" yields "[StoreID] = @StoreID", so names must match TransactionHold column
            ' names apart from the @ sign.
            For Each spThis As SqlParameter In aspParams
                ' A name without a leading @ is rejected before any SQL is built; because this
                ' throw sits inside the outer Try, the caller receives it wrapped a second time by
                ' the final Catch.
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                ' Trim removes @ from both ends of the name, so "@ID" becomes ID inside the
                ' brackets, while the untrimmed name stays as the placeholder that AddRange later
                ' binds.
                asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
            Next

            ' Declare variables
            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            ' Fill matches the columns returned here by name to the columns of the typed
            ' TransactionHold table, so this list and that table's schema go together.
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            ' With no parameters the WHERE clause is left off and the whole table is returned;
            ' with @StoreID and @CustomerID it reads WHERE [StoreID] = @StoreID AND [CustomerID] =
            ' @CustomerID.
            If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                ' The timeout is in seconds; a query running longer raises a SqlException, which
                ' the outer Catch wraps.
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command as they are; a
                ' SqlParameterCollection refuses a parameter still held by another collection, so
                ' callers should build new parameter objects for each call.
                scCommand.Parameters.AddRange(aspParams)
                ' The adapter uses the command as its SelectCommand, so it inherits the
                ' connection, transaction, timeout and bound parameters set above.
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    ' A new typed DataSet is created per call, so results from separate calls
                    ' never mix.
                    Dim dsData As New clsDsTransactionHold
                    ' If the connection is closed, Fill opens it and closes it again afterwards,
                    ' and an open one is left open. Naming the table puts the rows into the typed
                    ' TransactionHold table instead of a default table.
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    ' Returning inside the Try still runs both Finally blocks, so the adapter and
                    ' command are disposed before the caller gets the DataSet, which holds its
                    ' rows independently of them.
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                ' The command is disposed after the adapter because the adapter was built on it;
                ' the connection and transaction belong to the caller and are not touched.
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as is so it is not hidden inside an
            ' ApplicationException; the runtime would raise it again at the end of the Catch in
            ' any case.
            Throw
        Catch ex As Exception
            ' The wrap keeps the original exception, such as a SqlException, as InnerException and
            ' prefixes the method and table name to its message.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a DataSet containing records from the table TransactionHold for which the specified criteria matches, sorted by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHold
        ' Unlike GetDataSet, this method takes the sort text as its first argument, because a
        ' ParamArray must come last.
        Try
            ' Load SqlParameter objects into list for our WHERE clause, which will filter data fetched (if any is passed in)
            Dim asCriteria As New List(Of String)
            ' Criteria are built exactly as in GetDataSet, with one equality test per parameter.
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
            Next

            ' Declare variables
            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
            ' strOrderBy is inserted verbatim after the WHERE clause, so it must be valid SQL for
            ' this query, e.g. "[TransactionTime] DESC, [ID]". An empty string leaves a bare ORDER
            ' BY that the server rejects, and that surfaces as the wrapped ApplicationException.
            strSQL &= " ORDER BY " & strOrderBy

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scCommand.CommandTimeout = 15
                ' The parameters are bound after the full statement text is built; the ORDER BY
                ' text itself carries no parameters.
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    Dim dsData As New clsDsTransactionHold
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a DataSet containing records from the table TransactionHold for which the specified criteria is like.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHold
        ' Takes the same arguments as the ParamArray GetDataSet, but string values are matched
        ' with LIKE instead of equality.
        Try
            ' Load SqlParameter objects into List(Of String) for our WHERE clause, which will filter data fetched (if any is passed in)
            Dim asCriteria As New List(Of String)
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                ' Only values whose runtime type is String get LIKE; numbers, dates, Nothing and
                ' DBNull take the equality branch. For @HoldComment = "Smith%" and @StoreID = 2
                ' the clause becomes [HoldComment] LIKE @HoldComment AND [StoreID] = @StoreID.
                If TypeOf spThis.Value Is String Then
                    ' No wildcards are added here, so a string without % or _ acts like an
                    ' equality match; callers put the wildcards into the value itself.
                    asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
                Else
                    asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
                End If
            Next

            ' Declare variables
            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            ' Mixed LIKE and equality tests are joined with AND, so a row must satisfy every one
            ' of them.
            If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scCommand.CommandTimeout = 15
                ' The pattern travels as a bound parameter value, so % and _ in it act as LIKE
                ' wildcards, not as SQL text.
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    Dim dsData As New clsDsTransactionHold
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a DataSet containing records from the table TransactionHold for which the specified criteria is like, sorted by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHold
        ' Combines the LIKE criteria of GetDataSetLike with the caller's ORDER BY of
        ' GetDataSetSort.
        Try
            ' Load SqlParameter objects into List(Of String) for our WHERE clause, which will filter data fetched (if any is passed in)
            Dim asCriteria As New List(Of String)
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                ' The same rule as GetDataSetLike applies: String values get LIKE and all other
                ' values get equality.
                If TypeOf spThis.Value Is String Then
                    asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
                Else
                    asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
                End If
            Next

            ' Declare variables
            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
            ' Appended after the WHERE clause because SQL requires ORDER BY at the end of the
            ' SELECT; strOrderBy is used verbatim, as in GetDataSetSort.
            strSQL &= " ORDER BY " & strOrderBy

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    Dim dsData As New clsDsTransactionHold
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a DataSet containing the record with the given ID from the table TransactionHold.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsTransactionHold
        ' Calling GetDataSet with an Integer third argument picks this overload over the
        ' ParamArray one. Calling it with only a connection and transaction picks the ParamArray
        ' overload, which returns every row.
        Try
            ' Declare variables
            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            ' The ID filter is fixed in the statement, so no criteria loop is needed; an ID with
            ' no row gives an empty TransactionHold table rather than an error.
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold] WHERE [ID] = @ID"

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is bound as
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    Dim dsData As New clsDsTransactionHold
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function


    '''<summary>
    ''' Returns a strongly-typed DataSet containing the requested data.
    '''</summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsTransactionHold
        ' Return strong-typed DataSet, filtered to the ID provided
        Try
            ' Declare variables
            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            ' Runs the same ID query as the ID overload of GetDataSet; only the method name in the
            ' error message differs.
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold] WHERE [ID] = @ID"

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scCommand.CommandTimeout = 15
                ' The ID is bound as a parameter, not concatenated, so the statement text is
                ' identical for every ID.
                scCommand.Parameters.AddWithValue("@ID", intID)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    Dim dsData As New clsDsTransactionHold
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a strongly-typed DataSet containing the requested data.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHold
        ' Return strong-typed DataSet, filtered by the criteria provided
        '
        Try
            ' Load SqlParameter objects into list for our WHERE clause, which will filter data fetched (if any is passed in)
            Dim asCriteria As New List(Of String)
            ' Equality criteria are built as in GetDataSet, so an empty parameter list returns
            ' every row of the table, not a single record.
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
            Next

            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scCommand.CommandTimeout = 15
                ' As in GetDataSet, the caller's parameter objects are bound directly, so they
                ' cannot be reused on another command in a later call.
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    Dim dsData As New clsDsTransactionHold
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a strongly-typed DataSet containing the requested data, searching by LIKE.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHold
        ' Return strong-typed DataSet, filtered by LIKE on the criteria provided
        '
        Try
            ' Load SqlParameter objects into list for our WHERE clause, which will filter data fetched (if any is passed in)
            Dim asCriteria As New List(Of String)
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                ' Uses the same rule as GetDataSetLike: String values get LIKE and all other
                ' values get equality.
                If TypeOf spThis.Value Is String Then
                    asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
                Else
                    asCriteria.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
                End If
            Next

            Dim strSQL As String, scCommand As SqlClient.SqlCommand, sdaAdapter As SqlClient.SqlDataAdapter
            strSQL = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

            ' Execute SQL statement and return data in DataSet
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scCommand.CommandTimeout = 15
                ' Each value is bound under the same name used in the clause, so a name listed
                ' twice would give a duplicate parameter that the server rejects.
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Try
                    Dim dsData As New clsDsTransactionHold
                    sdaAdapter.Fill(dsData, "TransactionHold")
                    Return dsData
                Finally
                    If Not sdaAdapter Is Nothing Then CType(sdaAdapter, IDisposable).Dispose()
                End Try
            Finally
                If Not scCommand Is Nothing Then CType(scCommand, IDisposable).Dispose()
            End Try
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row with the given ID on a connection this method opens and owns, so the delete
    ''' commits on its own and cannot join a caller's transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [TransactionHold] WHERE [ID] = @ID"
            ' The Using blocks dispose the command and connection even when ExecuteNonQuery
            ' throws.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    ' The affected-row count is ignored, so an ID with no matching row completes
                    ' without error.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the caller's connection, which must already be open because ExecuteNonQuery does not
    ''' open it; the connection is left open and not disposed here.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [TransactionHold] WHERE [ID] = @ID"
            ' No transaction is set on the command; if the connection has a pending local
            ' transaction, SqlClient refuses the command, and the overload that takes
            ' stTransaction is needed instead.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enlists the delete in the caller's transaction, so it takes effect only when the caller
    ''' commits and is undone on rollback.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [TransactionHold] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' As in the other overloads, zero affected rows is not treated as an error.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A failure leaves the caller's transaction open; committing or rolling back after
            ' this exception is up to the caller.
            Throw New ApplicationException("clsDbTransactionHold.Delete: Error deleting data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

End Class
