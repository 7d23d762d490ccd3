Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Select Methods"

    ''' <summary>
    ''' Gets a strongly typed DataSet containing all records on the TransactionHold table matching
    ''' the specified filter criteria, with the results sorted as requested.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to be sorted on.</param>
    ''' <param name="scConnection">A SqlClient.SqlConnection to the database. The
    ''' connection must already be open.</param>
    ''' <param name="aspParams">An array of SqlParameter objects providing the criteria.</param>
    ''' <returns>DataSet object containing the results.</returns>
    ''' <remarks>Note that no transaction is provided for use - for this purpose, use an alternate override.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                              ByVal scConnection As SqlConnection, _
                                              ByVal ParamArray aspParams() As SqlParameter _
                                              ) As clsDsTransactionHold

        ' An invalid sort text or a parameter name without '@' throws inside this Try and so
        ' reaches the caller wrapped as an ApplicationException.
        Try

            ' Only field lists may be used for sorting
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' The sort text is concatenated straight into the SQL, so it is checked before
                ' anything is built. Only letters, digits, underscores, brackets, whitespace,
                ' commas and dots pass. For example, "[TransactionTime] DESC, ID" passes, while
                ' any text with a semicolon, quote, dash or parenthesis is rejected. Nothing is
                ' treated as an empty string and passes the check. Because this throw is inside
                ' the Try, the caller receives it wrapped by the general Catch below.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim alstrWhereConds As New List(Of String)
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            ' Add WHERE clause conditions for all filters supplied
            For Each spCurParam As SqlParameter In aspParams
                ' Each parameter name serves two purposes. With the '@' trimmed it becomes the
                ' bracketed column name, and as given it is the placeholder, so "@StoreID" filters
                ' the [StoreID] column. A name that matches no column makes the query fail, and
                ' Trim removes '@' from both ends of the name.
                If Not (spCurParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spCurParam.ParameterName)
                End If
                ' The choice between LIKE and '=' follows the runtime type of Value, not
                ' SqlDbType. A Value of Nothing or DBNull is not a String, so it takes the '='
                ' branch.
                If TypeOf spCurParam.Value Is String Then
                    ' String parameters are matched with 'LIKE'
                    alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] LIKE " & spCurParam.ParameterName)
                Else
                    ' non-String parameters are simply matched with '='
                    alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
                End If
            Next
            ' With no parameters, no WHERE clause is added and every row of the table is returned.
            If alstrWhereConds.Count > 0 Then
                ' Conditions are joined with AND in the order the parameters were supplied. For
                ' example, "@StoreID" = 3 and "@Comment" = "Lay%" give: WHERE [StoreID] = @StoreID
                ' AND [Comment] LIKE @Comment.
                strSQL = strSQL & " WHERE " & Join(alstrWhereConds.ToArray, " AND ")
            End If
            ' ORDER BY has to follow the WHERE clause, so it is appended only after all conditions
            ' are in place, and only when sort text is given.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSQL = strSQL & " ORDER BY " & strOrderBy

            ' Retrieve the data
            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                ' CommandTimeout is in seconds. A query running longer than 15 seconds fails with
                ' a timeout, which reaches the caller through the general Catch.
                cmdSelect.CommandTimeout = 15
                ' These SqlParameter objects are attached to this command's collection, and
                ' disposing the command does not detach them. A SqlParameter can belong to only
                ' one collection at a time, so callers must build new parameter objects for each
                ' call rather than reuse an array from an earlier call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTransactionHold
                    ' Fill maps the rows into the dataset's table named "TransactionHold". A
                    ' different name here would make Fill add a separate table instead.
                    daSelect.Fill(dsData, "TransactionHold")
                    Return dsData
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            ' The ThreadAbortException catch above must stay ahead of this one, or the abort would
            ' be wrapped like any other error. Every other failure, including the sort-order and
            ' parameter-name checks, is rethrown as an ApplicationException. Its message carries
            ' the table name and the original message, and the original exception is kept as
            ' InnerException for its stack trace and SQL error details.
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetDataSet: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

    End Function

    ''' <summary>
    ''' Gets a strongly typed DataSet containing all records on the TransactionHold table matching
    ''' the specified filter criteria.
    ''' </summary>
    ''' <param name="scConnection">A SqlClient.SqlConnection to the database. The
    ''' connection must already be open.</param>
    ''' <param name="intID">Parameter to select on</param>
    ''' <returns>DataSet object containing the results.</returns>
    ''' <remarks>Note that no transaction is provided for use - for this purpose, use an alternate override.</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                   ByVal intID As Int32 _
                                  ) As clsDsTransactionHold

        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] " & _
 "FROM [TransactionHold] WHERE [ID] = @ID"

            ' Retrieve the data
            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 value, so @ID is sent as an int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTransactionHold
                    daSelect.Fill(dsData, "TransactionHold")
                    Return dsData
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetDataSet: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

    End Function

    ''' <summary>
    ''' Gets a strongly typed DataSet containing all records on the TransactionHold table matching
    ''' the specified filter criteria, with the results sorted as requested.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-delimited list of fields to be sorted on.</param>
    ''' <param name="scConnection">A SqlClient.SqlConnection to the database. The
    ''' connection must already be open.</param>
    ''' <param name="intID">Parameter to select on</param>
    ''' <returns>DataSet object containing the results.</returns>
    ''' <remarks>Note that no transaction is provided for use - for this purpose, use an alternate override.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection, _
                                          ByVal intID As Int32 _
                                          ) As clsDsTransactionHold

        Try

            ' Only field lists may be used for sorting
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' Same check as in GetDataSetLikeSort. strOrderBy is concatenated after the ID
                ' filter, so it must be a plain field list.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] " & _
 "FROM [TransactionHold] WHERE [ID] = @ID"
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSQL = strSQL & " ORDER BY " & strOrderBy

            ' Retrieve the data
            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTransactionHold
                    daSelect.Fill(dsData, "TransactionHold")
                    Return dsData
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetDataSet: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

    End Function

    ''' <summary>
    ''' Gets a strongly typed DataSet containing all records on the TransactionHold table that
    ''' match a single identity value.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                    ByVal intID As Int32 _
                                   ) As clsDsTransactionHold

        ' This runs the same query as GetDataSet(intID) and returns an empty dataset, not Nothing,
        ' when no row has the ID.
        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] " & _
 "FROM [TransactionHold] WHERE [ID] = @ID"

            ' Retrieve the data
            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTransactionHold
                    daSelect.Fill(dsData, "TransactionHold")
                    Return dsData
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetRecord: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

    End Function

    ''' <summary>
    ''' Gets a strongly typed DataSet containing all records on the TransactionHold table matching
    ''' the specified filter criteria.
    ''' </summary>
    ''' <param name="scConnection">A SqlClient.SqlConnection to the database. The
    ''' connection must already be open.</param>
    ''' <param name="aspParams">An array of SqlParameter objects providing the criteria.</param>
    ''' <returns>DataSet object containing the results.</returns>
    ''' <remarks>Note that no transaction is provided for use - for this purpose, use an alternate override.</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter _
                                      ) As clsDsTransactionHold

        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim alstrWhereConds As New List(Of String)
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            ' Add WHERE clause conditions for all filters supplied
            For Each spCurParam As SqlParameter In aspParams
                ' Same naming rule as in GetDataSetLikeSort: the name minus its '@' must be a
                ' column of TransactionHold.
                If Not (spCurParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spCurParam.ParameterName)
                End If
                ' Unlike GetRecordLike, every parameter here is matched with '=', strings
                ' included, so wildcard characters in a string value are compared literally.
                alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
            Next
            If alstrWhereConds.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(alstrWhereConds.ToArray, " AND ")
            End If

            ' Retrieve the data
            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The same rule applies here: these parameter objects must not already belong to
                ' another command's collection.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTransactionHold
                    daSelect.Fill(dsData, "TransactionHold")
                    Return dsData
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetRecord: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

    End Function

    ''' <summary>
    ''' Gets a strongly typed DataSet containing all records on the TransactionHold table matching
    ''' the specified filter criteria.
    ''' </summary>
    ''' <param name="scConnection">A SqlClient.SqlConnection to the database. The
    ''' connection must already be open.</param>
    ''' <param name="aspParams">An array of SqlParameter objects providing the criteria.</param>
    ''' <returns>DataSet object containing the results.</returns>
    ''' <remarks>Note that no transaction is provided for use - for this purpose, use an alternate override.</remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter _
                                      ) As clsDsTransactionHold

        ' Filters work as in GetDataSetLikeSort, but no ORDER BY is added, so row order is
        ' whatever the server returns.
        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim alstrWhereConds As New List(Of String)
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            ' Add WHERE clause conditions for all filters supplied
            For Each spCurParam As SqlParameter In aspParams
                If Not (spCurParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spCurParam.ParameterName)
                End If
                ' String values become LIKE patterns here. Any other value, including Nothing and
                ' DBNull, is compared with '='.
                If TypeOf spCurParam.Value Is String Then
                    ' String parameters are matched with 'LIKE'
                    alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] LIKE " & spCurParam.ParameterName)
                Else
                    ' non-String parameters are simply matched with '='
                    alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
                End If
            Next
            If alstrWhereConds.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(alstrWhereConds.ToArray, " AND ")
            End If

            ' Retrieve the data
            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTransactionHold
                    daSelect.Fill(dsData, "TransactionHold")
                    Return dsData
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetRecord: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

    End Function

    ''' <summary>
    ''' Gets the first data row on the TransactionHold table.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction _
                                      ) As clsDrTransactionHold

        ' drData starts as Nothing so that an empty result returns Nothing rather than raising an
        ' error.
        Dim drData As clsDrTransactionHold = Nothing

        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

            ' Retrieve the row
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The command above is enlisted in stTransaction. SqlClient will not run a command
                ' on a connection with a pending local transaction unless the command's
                ' Transaction is that transaction, so scConnection must be the connection the
                ' transaction was started on.
                cmdSelect.CommandTimeout = 15
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtData As New clsDtTransactionHold
                        daSelect.Fill(dtData)
                        ' The query has neither WHERE nor ORDER BY, so when the table holds
                        ' several rows, the one returned is whichever the server sends first. When
                        ' it holds none, drData stays Nothing.
                        If dtData.Rows.Count > 0 Then
                            ' The cast relies on clsDtTransactionHold creating its rows as
                            ' clsDrTransactionHold.
                            drData = CType(dtData.Rows(0), clsDrTransactionHold)
                        End If
                    End Using
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

        ' This is reached only when the Try completes, because every failure leaves by a throw.
        Return drData

    End Function

    ''' <summary>
    ''' Gets a single data row on the TransactionHold table matching
    ''' the specified filter criteria.
    ''' </summary>
    ''' <param name="scConnection">A SqlClient.SqlConnection to the database. The
    ''' connection must already be open.</param>
    ''' <param name="stTransaction">An open SqlClient.SqlTransaction object currently in
    ''' progress.</param>
    ''' <returns>DataRow object containing the results.</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams() As SqlParameter _
                                      ) As clsDrTransactionHold

        ' drData stays Nothing when no row matches.
        Dim drData As clsDrTransactionHold = Nothing

        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim alstrWhereConds As New List(Of String)
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            ' Add WHERE clause conditions for all filters supplied
            For Each spCurParam As SqlParameter In aspParams
                If Not (spCurParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spCurParam.ParameterName)
                End If
                ' Every parameter is matched with '=', strings included. Use GetDataRowLike for
                ' pattern matching.
                alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
            Next
            If alstrWhereConds.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(alstrWhereConds.ToArray, " AND ")
            End If

            ' Retrieve the row
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Fresh SqlParameter objects are needed on every call, since these stay attached
                ' to the command's collection.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtData As New clsDtTransactionHold
                        daSelect.Fill(dtData)
                        ' Only the first matching row is returned, and any further matches are
                        ' dropped. No ORDER BY is applied, so which of several matches comes first
                        ' is not fixed. When nothing matches, drData stays Nothing.
                        If dtData.Rows.Count > 0 Then
                            drData = CType(dtData.Rows(0), clsDrTransactionHold)
                        End If
                    End Using
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Gets a single data row on the TransactionHold table matching
    ''' the specified filter criteria, where any string criteria use "LIKE" syntax
    ''' instead of "=". All string lookup should have a wildcard at least at the
    ''' end of the string. For example, Product ID "Starts-With" lookup would be
    ''' this: New SqlParameter("@ProductID", strProductID & "%")
    ''' </summary>
    ''' <param name="scConnection">A SqlClient.SqlConnection to the database. The
    ''' connection must already be open.</param>
    ''' <param name="stTransaction">An open SqlClient.SqlTransaction object currently in
    ''' progress.</param>
    ''' <returns>DataRow object containing the results.</returns>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal ParamArray aspParams() As SqlParameter _
                                          ) As clsDrTransactionHold

        Dim drData As clsDrTransactionHold = Nothing

        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim alstrWhereConds As New List(Of String)
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            ' Add WHERE clause conditions for all filters supplied
            For Each spCurParam As SqlParameter In aspParams
                If Not (spCurParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spCurParam.ParameterName)
                End If
                ' A string value is passed as a LIKE pattern, so any '%', '_' or '[' inside it
                ' acts as a wildcard. A string with no wildcard matches only the exact text, as
                ' '=' would.
                If TypeOf spCurParam.Value Is String Then
                    ' String parameters are matched with 'LIKE'
                    alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] LIKE " & spCurParam.ParameterName)
                Else
                    ' non-String parameters are simply matched with '='
                    alstrWhereConds.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
                End If
            Next
            If alstrWhereConds.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(alstrWhereConds.ToArray, " AND ")
            End If

            ' Retrieve the row
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtData As New clsDtTransactionHold
                        daSelect.Fill(dtData)
                        ' As above, only the first match is kept, with no fixed order among
                        ' several matches, and Nothing is returned when nothing matches.
                        If dtData.Rows.Count > 0 Then
                            drData = CType(dtData.Rows(0), clsDrTransactionHold)
                        End If
                    End Using
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Gets the data row on the TransactionHold table that
    ''' matches a single identity value.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                     ByVal stTransaction As SqlTransaction, _
                                     ByVal intID As Int32 _
                                    ) As clsDrTransactionHold

        ' drData stays Nothing when no row has this ID.
        Dim drData As clsDrTransactionHold = Nothing

        Try

            ' Build the SQL used to pull the data. Note that when we return the data, it will
            ' be assigned to a table called 'TransactionHold'.
            Dim strSQL As String = _
 "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], " & _
 "[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
 "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
 "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
 "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], " & _
 "[ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " & _
 "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], " & _
 "[DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], " & _
 "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
 "[DefaultTaxChangeReasonCodeID], [BatchNumber] " & _
 "FROM [TransactionHold] WHERE [ID] = @ID"

            ' Retrieve the row
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtData As New clsDtTransactionHold
                        daSelect.Fill(dtData)
                        ' At most the first row for this ID is kept. When no row has the ID,
                        ' Nothing is returned rather than an exception being raised.
                        If dtData.Rows.Count > 0 Then
                            drData = CType(dtData.Rows(0), clsDrTransactionHold)
                        End If
                    End Using
                End Using
            End Using

        Catch exThrown As System.Threading.ThreadAbortException
            ' Controlled shutdown
            Throw

        Catch exThrown As Exception
            Throw New ApplicationException( _
                "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
                """TransactionHold"": " & exThrown.Message, exThrown)
        End Try

        Return drData

    End Function

#End Region

End Class
