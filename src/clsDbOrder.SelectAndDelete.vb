Partial Friend NotInheritable Class clsDbOrder
    ''' <summary>
    ''' Retrieve rows from database table.
    ''' </summary>
    ''' <param name="strOrderBy">Sort order of returned data</param>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <returns>Dataset containing retrieved table rows.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction) As clsDsOrder

        ' strOrderBy is appended to the command text exactly as given, so it must be a valid ORDER
        ' BY list such as "[Time] DESC, [ID]". An empty string leaves a bare ORDER BY, which the
        ' server rejects, and that error reaches the caller as an ApplicationException.
        Try
            ' Form SELECT command from selected column names.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]" & _
                                 " ORDER BY " & strOrderBy

            ' Get records from database table into a DataTable within a dataset.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                ' The query may run for at most 15 seconds. A longer run raises a SqlException,
                ' which the Catch below wraps in an ApplicationException.
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    ' Fill opens a closed connection for the read and closes it again afterwards.
                    ' A connection carrying stTransaction must already be open, because a
                    ' transaction cannot exist on a closed connection. Rows go into the dataset's
                    ' table named "Order", with columns matched by name.
                    sdaAdapter.Fill(datData, "Order")
                    ' The dataset holds a disconnected copy of the rows, so it stays usable after
                    ' the Using blocks dispose the command and adapter. When no row matches, the
                    ' "Order" table is empty; Nothing is never returned from here.
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve rows from database table.
    ''' </summary>
    ''' <param name="aspParams">SqlParameter objects containing conditions to filter return data.</param>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <returns>Dataset containing retrieved table rows.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrder

        ' Each parameter becomes an equality test against the column of the same name. Values and
        ' types go to the server exactly as the caller set them on each SqlParameter.
        Try
            ' Form WHERE clause with input parameters and a SELECT command with this clause.
            ' Form a List of WHERE terms.
            Dim lstWhere As New List(Of String)
            ' Form SELECT command from selected column names.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]"
            ' Add each input parameter to WHERE List.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The parameter name is used twice. Without its "@" it names the column, and as
                ' given it is the placeholder, so "@CustomerID" yields "[CustomerID] =
                ' @CustomerID". A name without the leading "@" is refused here, before any SQL
                ' reaches the server.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                      " leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips every "@" from both ends of the name. What remains must be a column
                ' of the Order table, or the server rejects the command and the error comes back
                ' wrapped below.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next
            ' Add nonempty WHERE List to SELECT command.
            If lstWhere.Count > 0 Then
                ' All terms must hold at once. For example, two parameters give "[StoreID] =
                ' @StoreID AND [Type] = @Type". With no parameters there is no WHERE clause and
                ' every row of the table is returned.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Get records from database table into a DataTable within a dataset.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Each SqlParameter passed in joins this command's parameter collection. ADO.NET
                ' refuses to add a parameter already held by another command's collection, so
                ' every call needs its own parameter objects.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve rows from database table.
    ''' </summary>
    ''' <param name="strOrderBy">Sort order of returned data</param>
    ''' <param name="aspParams">SqlParameter objects containing conditions to filter return data.</param>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <returns>Dataset containing retrieved table rows.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrder

        ' This applies the same filter rules as the unsorted parameter overload. strOrderBy is
        ' then appended verbatim, so it must be a valid ORDER BY list.
        Try
            ' Form WHERE clause with input parameters and a SELECT command with this clause.
            ' Form a List of WHERE terms.
            Dim lstWhere As New List(Of String)
            ' Form SELECT command from selected column names.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]"
            ' Add each input parameter to WHERE List.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                      " leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips every "@" from both ends; the rest must be an existing column of the
                ' Order table.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next
            ' Add nonempty WHERE List to SELECT command.
            If lstWhere.Count > 0 Then
                ' Terms are joined with AND, so a row must satisfy every parameter. No parameters
                ' leaves out the WHERE clause entirely.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY must come after the WHERE clause in the SQL text, so it is appended only
            ' once the conditions are in place.
            strSql &= " ORDER BY " & strOrderBy

            ' Get records from database table into a DataTable within a dataset.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve rows from database table.
    ''' </summary>
    ''' <param name="aspParams">SqlParameter objects containing conditions to filter return data.</param>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <returns>Dataset containing retrieved table rows.</returns>
    ''' <remarks>String input parameters are compared using the LIKE keyword instead of the = comparision.</remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrder

        ' String values are compared with LIKE and all other values with "=", with the terms
        ' joined by AND. No parameters returns the whole table.
        Try
            ' Form WHERE clause with input parameters and a SELECT command with this clause.
            ' Form a List of WHERE terms.
            Dim lstWhere As New List(Of String)
            ' Form SELECT command from selected column names.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]"
            ' Add each input parameter to WHERE List.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                      " leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a value whose type is String is matched with LIKE, so "%" and "_" inside it
                ' act as wildcards. For example "Smith%" matches any value starting with Smith,
                ' and a string without wildcards behaves as an exact match.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates, booleans and DBNull.Value fall through to "=". Under SQL
                    ' Server's default ANSI_NULLS setting "= NULL" is never true, so a DBNull
                    ' value matches no rows.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next
            ' Add nonempty WHERE List to SELECT command.
            If lstWhere.Count > 0 Then
                ' Terms are joined with AND, so a row must satisfy every parameter. No parameters
                ' leaves out the WHERE clause entirely.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Get records from database table into a DataTable within a dataset.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Each SqlParameter joins this command's collection and cannot be added to another
                ' command afterwards, so pass fresh objects on every call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve rows from database table.
    ''' </summary>
    ''' <param name="strOrderBy">Sort order of returned data</param>
    ''' <param name="aspParams">SqlParameter objects containing conditions to filter return data.</param>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <returns>Dataset containing retrieved table rows.</returns>
    ''' <remarks>String input parameters are compared using the LIKE keyword instead of the = comparision.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrder

        ' String values are compared with LIKE, other values with "=", and the terms are joined by
        ' AND. strOrderBy is appended verbatim after the WHERE clause and must be a valid ORDER BY
        ' list.
        Try
            ' Form WHERE clause with input parameters and a SELECT command with this clause.
            ' Form a List of WHERE terms.
            Dim lstWhere As New List(Of String)
            ' Form SELECT command from selected column names.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]"
            ' Add each input parameter to WHERE List.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                      " leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only String values get LIKE, so "%" and "_" in them act as wildcards.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including DBNull.Value, use "="; a DBNull value matches
                    ' no rows under default ANSI_NULLS.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next
            ' Add nonempty WHERE List to SELECT command.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY must come after the WHERE clause in the SQL text, so it is appended only
            ' once the conditions are in place.
            strSql &= " ORDER BY " & strOrderBy

            ' Get records from database table into a DataTable within a dataset.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve record from database table whose primary key is specified.
    ''' </summary>
    ''' <param name="intID">Primary key used to select record.</param>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <returns>Dataset containing retrieved table row.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer) _
     As clsDsOrder

        ' An ID with no matching row yields an empty "Order" table rather than an error.
        Try
            ' Form SELECT command from selected column names.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]" & _
                                 " WHERE [ID] = @ID"

            ' Get records from database table into a DataTable within a dataset, 
            ' based on primary key value.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve record specified by primary key value.
    ''' </summary>
    ''' <param name="intID">Primary key value</param>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <returns>Dataset containing retrieved table row</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer) As clsDsOrder

        ' This builds the same query as the ID overload of GetDataSet. An ID with no matching row
        ' returns an empty table, not an error.
        Try
            ' Form SELECT command from selected column names.
            ' Select one row by primary key value.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]" & _
                                 " WHERE [ID] = @ID"

            ' Fill a DataTable with one row based on primary key value.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetRecord: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve one record based on input parameters passed to this method.
    ''' </summary>
    ''' <param name="stTransaction">Transaction context for command</param>
    ''' <param name="aspParams">SQL parameters used to construct WHERE clause</param>
    ''' <returns>Dataset containing data row</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrder

        ' Every parameter is an equality test joined by AND. With no parameters there is no WHERE
        ' clause and the whole table is returned.
        Try
            ' Form WHERE clause with parameters and a SELECT command with this clause.
            ' Form a List of WHERE terms.
            Dim lstWhere As New List(Of String)
            ' Form SELECT command from selected column names.
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]"
            ' Add each parameter to WHERE List.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                      " leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next
            ' Add nonempty WHERE List to SELECT command.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Fill data table with record(s), if any, that match WHERE criteria.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Each SqlParameter joins this command's collection and cannot be added to another
                ' command afterwards, so pass fresh objects on every call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetRecord: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ' Similar to above method, but uses like instead of equals for String comparisons.
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrder

        ' The WHERE rules match GetDataSetLike: String values use LIKE, all others "=", and all
        ' terms must hold together.
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type]" & _
                                   ", [Comment], [CustomerID], [ShipToID], [DepositOverride]" & _
                                   ", [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate]" & _
                                   ", [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder]" & _
                                   ", [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber]" & _
                                   ", [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
                                   ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
                                   ", [DefaultTaxChangeReasonCodeID]" & _
                                 " FROM [Order]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name without "@" is the column and the name as given is the placeholder, so
                ' the leading "@" is required.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                      " leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A String value is matched with LIKE, so "%" and "_" in it act as wildcards.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    ' DBNull.Value lands here; "= NULL" matches no rows under default ANSI_NULLS.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim datData As New clsDsOrder
                    sdaAdapter.Fill(datData, "Order")
                    Return datData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.GetRecord: Error" & _
             " retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

    End Function

    ' Deletes a record based on the input primary key value.
    Friend Shared Sub Delete(ByVal intID As Integer)

        ' This overload opens its own connection from the configured RMS connection string and
        ' runs outside any caller's transaction. The delete therefore takes effect at once and
        ' cannot be rolled back with other work. An ID with no row deletes nothing and raises no
        ' error.
        Try
            ' Form DELETE command and delete one row by primary key.
            Dim strSql As String = "DELETE FROM [Order]" & _
                                 " WHERE [ID] = @ID"

            ' Delete row with specified primary key.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' ExecuteNonQuery needs an open connection. A failure to open, such as an
                ' unreachable server, is wrapped in an ApplicationException by the Catch below.
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' The delete may run for at most 15 seconds before a SqlException is raised
                    ' and wrapped.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.Delete: Error deleting" & _
             " data from table ""Order"": " & ex.Message, ex)
        End Try

    End Sub

    ' Deletes a record based on the input primary key value.
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer)

        ' scConnection must already be open, since nothing here opens it. It must also have no
        ' pending transaction, because SqlCommand refuses to run on a connection whose open
        ' transaction it is not enlisted in. An ID with no row deletes nothing and raises no
        ' error.
        Try
            ' Form DELETE command and delete one row by primary key.
            Dim strSql As String = "DELETE FROM [Order]" & _
                                 " WHERE [ID] = @ID"

            ' Delete row with specified primary key.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' The count of deleted rows is not checked, so zero rows affected passes silently.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.Delete: Error deleting" & _
             " data from table ""Order"": " & ex.Message, ex)
        End Try

    End Sub

    ' Deletes a record based on the input primary key value.
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer)

        ' stTransaction must be the transaction pending on scConnection, or SqlCommand refuses to
        ' run. The delete becomes permanent only when the caller commits that transaction and is
        ' undone by a rollback. An ID with no row deletes nothing and raises no error.
        Try
            ' Form DELETE command and delete one row by primary key.
            Dim strSql As String = "DELETE FROM [Order]" & _
                                 " WHERE [ID] = @ID"

            ' Delete row with specified primary key.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' The count of deleted rows is not checked, so zero rows affected passes silently.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception occurs when application closes.
            Throw
        Catch ex As Exception
            ' Throw new error. Include message and stack trace of original error.
            Throw New ApplicationException("clsDbOrder.Delete: Error deleting" & _
             " data from table ""Order"": " & ex.Message, ex)
        End Try

    End Sub

End Class
