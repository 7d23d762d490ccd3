' Loads rows of the TransactionHold table into newly created data objects through SqlClient, with
' one shared function per way of filtering: a single ID, every row, equality matches on
' caller-supplied parameters, or those parameters with LIKE for string values. Most of these also
' come in a variant that appends a caller-given ORDER BY. Each function builds the same explicit
' column list, opens its own connection from Settings.RmsConnectionString, runs the query with a
' 15-second timeout, and fills a fresh object that it returns. No state is kept between calls, so
' the functions can be called in any order. Failures other than a thread abort are raised as an
' ApplicationException that carries the original exception as its inner exception.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region " GetDataTable Functions "


    ''' <summary>
    ''' Gets a record from the database table as a sorted <see cref="clsDtTransactionHold"/>
    ''' </summary>
    ''' <returns>A record as a <see cref="clsDtTransactionHold"/></returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTransactionHold

        ' The ID is sent as a parameter, but the sort text is concatenated into the statement
        ' exactly as given. strOrderBy must therefore be a valid ORDER BY list, such as
        ' "[TransactionTime] DESC". An empty string leaves a bare ORDER BY, which SQL Server
        ' rejects, and that error surfaces as the wrapped ApplicationException below. The sort
        ' only changes the result when more than one row carries the requested ID.
        Try
            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]" _
                & " WHERE [ID] = @ID" _
                & " ORDER BY " & strOrderBy

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Opening the connection up front means a connection failure is raised here and
                ' wrapped by the catch below. The Using block disposes the connection on every
                ' exit, including when Fill throws.
                sqlConnection.Open()
                ' The command and adapter are nested inside the connection's Using block, so they
                ' are disposed before the connection they run on.
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' The timeout is in seconds. A query running longer than 15 seconds fails with
                    ' a SqlException, which is then wrapped by the general catch.
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue infers the type from the Integer argument, so @ID is sent as an
                    ' int and its value never becomes part of the SQL text.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    ' The adapter is given only a select command; it is used here purely for
                    ' reading.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataTableSort = New clsDtTransactionHold
                        ' Unlike the data set functions, Fill receives the returned object itself
                        ' rather than a data set plus a table name, so the selected columns and
                        ' rows load straight into it. The return variable is assigned before
                        ' filling. If Fill throws, the exception leaves the function and the
                        ' half-filled object is never handed back.
                        sqlDataAdapter.Fill(GetDataTableSort)
                    End Using
                End Using
                ' Closing explicitly releases the connection as soon as reading ends; the End
                ' Using would close it anyway.
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged, so the catch below never wraps it as
            ' an ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure, whether from the connection, the timeout or the SQL text, is
            ' wrapped with the table name and the original message. The original exception is kept
            ' as InnerException so its stack trace is not lost.
            Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region " GetDataSet Functions "

    ''' <summary>
    ''' Gets all records from the database table as a <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>All records as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSet() As clsDsTransactionHold

        ' Returns every row, with no WHERE or ORDER BY. The row order is whatever SQL Server
        ' produces, and the result grows with the table.
        Try
            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]"

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Each call opens its own connection, so this function shares nothing with other
                ' calls in this class.
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' The same 15-second limit applies even though this reads the whole table, so
                    ' a large table can hit the timeout here first.
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSet = New clsDsTransactionHold
                        ' Fill puts the rows into the table named "TransactionHold" inside the
                        ' data set. If the data set has no table by that name, Fill creates one
                        ' from the result's schema. Callers find the rows under that name.
                        sqlDataAdapter.Fill(GetDataSet, "TransactionHold")
                    End Using
                End Using
                ' The connection is closed before the Using block disposes it, so nothing stays
                ' open after the function returns.
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The message and inner exception follow the same pattern as every other function
            ' here, so callers can handle them all with one catch.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Gets all records from the database table as a sorted <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>All records as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransactionHold

        ' Runs the same full-table query as the parameterless GetDataSet, with the caller's sort
        ' text appended as is. For example, "[StoreID], [TransactionTime] DESC" orders rows by
        ' store, then newest first within each store.
        Try
            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]" _
                & " ORDER BY " & strOrderBy

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection and the sort text are independent, so a bad ORDER BY still opens
                ' a connection and only fails when Fill runs the statement.
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSetSort = New clsDsTransactionHold
                        ' Rows land in the "TransactionHold" table of the returned data set, in
                        ' the order the ORDER BY produced.
                        sqlDataAdapter.Fill(GetDataSetSort, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown as is, the same as in every other function in this class.
            Throw

        Catch ex As Exception
            ' A syntax error in strOrderBy arrives here as a SqlException and is wrapped like any
            ' other failure.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Gets the records matching the parameters as a <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>The matching records as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        ' Builds the WHERE clause from the parameters themselves. Each parameter name, minus its
        ' '@', is taken as a column name, and the conditions are joined with AND. Calling with no
        ' parameters gives an empty ParamArray, leaves the statement without a WHERE, and returns
        ' all rows, the same as the parameterless overload.
        Try
            ' Holds one condition string per parameter, in the order the parameters were passed.
            Dim lstFields As New List(Of String)

            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]"

            ' Append WHERE to sql if parameters were passed
            For Each sp As SqlParameter In aspParams
                ' The leading '@' is required because the name serves twice: as the placeholder in
                ' the SQL text, and, with the '@' removed, as the column name. A name like
                ' "StoreID" would give a placeholder SQL Server cannot bind. It is rejected here,
                ' before any connection is opened.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes '@' from both ends, so "@StoreID" yields "[StoreID] = @StoreID".
                ' The column name is not checked against the select list. A name that matches no
                ' column fails at execution with an invalid column error.
                lstFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With parameters "@StoreID" and "@CustomerID", this appends " WHERE [StoreID] =
            ' @StoreID AND [CustomerID] = @CustomerID". A parameter whose value is DBNull matches
            ' no rows, because "=" against NULL is never true in SQL.
            If lstFields.Count > 0 Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The same parameter objects used to build the text are attached to the
                    ' command, so names and placeholders always line up. SqlClient lets a
                    ' parameter belong to only one command's collection at a time, so callers
                    ' should create new SqlParameter objects for each call rather than reuse them.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSet = New clsDsTransactionHold
                        ' Matching rows go into the "TransactionHold" table of the new data set.
                        ' If nothing matches, that table is present but empty, rather than the
                        ' function returning Nothing.
                        sqlDataAdapter.Fill(GetDataSet, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Both the missing-'@' exception thrown above and any SQL error are caught here, so
            ' the missing-'@' text reaches the caller inside this wrapper's message.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Gets the records matching the parameters as a sorted <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>The matching records as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        ' Combines the parameter filter of GetDataSet with a trailing ORDER BY. The sort text is
        ' appended after the WHERE clause, as SQL requires. For example, parameter "@StoreID" and
        ' order "[TransactionTime]" give "... WHERE [StoreID] = @StoreID ORDER BY
        ' [TransactionTime]".
        Try
            ' Filled by the loop below, then joined into the WHERE clause before the ORDER BY is
            ' added.
            Dim lstFields As New List(Of String)

            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]"

            ' Append WHERE to sql if parameters were passed
            For Each sp As SqlParameter In aspParams
                ' Names are validated before the statement is complete, so a bad name fails before
                ' the sort text is ever used.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' "@CustomerID" becomes "[CustomerID] = @CustomerID", the same rule as the
                ' unsorted overload.
                lstFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' The WHERE clause must be in place here, because the ORDER BY appended next has to
            ' follow it.
            If lstFields.Count > 0 Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

            ' append order by
            strSql &= " ORDER BY " & strOrderBy

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The parameters are attached after the full text is built; their order in the
                    ' collection does not matter, because SQL Server binds them by name.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSetSort = New clsDsTransactionHold
                        ' Rows are loaded in the sorted order into the "TransactionHold" table of
                        ' the new data set.
                        sqlDataAdapter.Fill(GetDataSetSort, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Failures from the parameter check, the sort text or the query all arrive here and
            ' are wrapped the same way.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region " GetDataSet Like Functions "

    ''' <summary>
    ''' Gets the records matching the parameters (LIKE for strings) as a <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>The matching records as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        ' Works like the parameter overload of GetDataSet, except that each parameter whose value
        ' is a String is compared with LIKE instead of "=". This lets callers pass SQL wildcards
        ' in string values.
        Try
            Dim lstFields As New List(Of String)

            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]"

            ' Append WHERE to sql if parameters were passed
            For Each sp As SqlParameter In aspParams
                ' The '@' rule is checked before the value type is looked at, so it applies to
                ' LIKE and equality conditions alike.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A string value gets LIKE, while numbers, dates and DBNull get "=". No
                ' wildcards are added: "late" finds only rows whose column equals that text, while
                ' "%late%" finds any row containing it. Characters such as %, _ and [ in a value
                ' act as pattern characters.
                If TypeOf sp.Value Is String Then
                    lstFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values keep strict equality, so an Integer parameter behaves
                    ' exactly as it does in GetDataSet.
                    lstFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' For example, "@Comment" set to "%late%" and "@StoreID" set to 3 give " WHERE
            ' [Comment] LIKE @Comment AND [StoreID] = @StoreID".
            If lstFields.Count > 0 Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The values are still sent as parameters, so the wildcard pattern stays data
                    ' and is never spliced into the SQL text.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSetLike = New clsDsTransactionHold
                        ' The result has the same shape as the equality overloads; only which rows
                        ' match differs.
                        sqlDataAdapter.Fill(GetDataSetLike, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapped the same way as the other overloads, keeping the original exception as
            ' inner.
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Gets the records matching the parameters (LIKE for strings) as a sorted <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>The matching records as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHold

        ' Applies the LIKE-for-strings rules of GetDataSetLike, then appends the caller's ORDER BY
        ' after the WHERE clause, as GetDataSetSort does.
        Try
            Dim lstFields As New List(Of String)

            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]"

            ' Append WHERE to sql if parameters were passed
            For Each sp As SqlParameter In aspParams
                ' The parameter is rejected before the statement is complete, so an unprefixed
                ' name never reaches SQL Server.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The same runtime-type test as GetDataSetLike decides between LIKE and "=" for
                ' each parameter.
                If TypeOf sp.Value Is String Then
                    lstFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' With no parameters, the statement is all rows plus the sort, the same result as
            ' GetDataSetSort(strOrderBy).
            If lstFields.Count > 0 Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

            ' append order by
            strSql &= " ORDER BY " & strOrderBy

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' Once attached here, each parameter object is owned by this command's
                    ' collection, so callers need fresh ones for the next call.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSetLikeSort = New clsDsTransactionHold
                        ' Matching rows arrive sorted in the "TransactionHold" table of the
                        ' returned data set.
                        sqlDataAdapter.Fill(GetDataSetLikeSort, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region " GetDataSet PK Functions "

    ''' <summary>
    ''' Gets a record from the database table as a <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>A record as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTransactionHold

        ' Returns the rows for one ID inside a data set, unlike GetDataTableSort, which fills the
        ' returned object directly. With no ORDER BY, the order of any rows sharing the ID is not
        ' fixed.
        Try
            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]" _
                & " WHERE [ID] = @ID"

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The ID is always sent as a parameter, so its value never changes the SQL
                    ' text. An ID with no row gives an empty table, not an error.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSet = New clsDsTransactionHold
                        ' Callers read the matching row from the "TransactionHold" table of the
                        ' result, checking its row count first for a missing ID.
                        sqlDataAdapter.Fill(GetDataSet, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Gets a record from the database table as a sorted <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>A record as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTransactionHold

        ' Same single-ID data set as the overload above, plus the caller's ORDER BY text appended
        ' verbatim. That text must be a valid sort list, or execution fails and is wrapped below.
        Try
            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]" _
                & " WHERE [ID] = @ID" _
                & " ORDER BY " & strOrderBy

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' Only @ID is parameterised; the sort text was already placed in the statement
                    ' when it was built.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetDataSetSort = New clsDsTransactionHold
                        ' The rows are loaded in sorted order into the "TransactionHold" table of
                        ' the new data set.
                        sqlDataAdapter.Fill(GetDataSetSort, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region " GetRecord Functions "

    ''' <summary>
    ''' Gets a record from the database table as a <see cref="clsDsTransactionHold"/>
    ''' </summary>
    ''' <returns>A record as a <see cref="clsDsTransactionHold"/></returns>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTransactionHold

        ' Builds the same statement, parameter and fill as GetDataSet(intID); only the method name
        ' in the error message differs. Either can be called to fetch a single ID into a data set.
        Try
            ' SQL statement
            Dim strSql As String = "" _
                & "SELECT" _
                & " [ID]," _
                & " [StoreID]," _
                & " [TransactionType]," _
                & " [HoldComment]," _
                & " [RecallID]," _
                & " [Comment]," _
                & " [PriceLevel]," _
                & " [DiscountMethod]," _
                & " [DiscountPercent]," _
                & " [Taxable]," _
                & " [CustomerID]," _
                & " [DeltaDeposit]," _
                & " [DepositOverride]," _
                & " [DepositPrevious]," _
                & " [PaymentsPrevious]," _
                & " [TaxPrevious]," _
                & " [SalesRepID]," _
                & " [ShipToID]," _
                & " [TransactionTime]," _
                & " [ExpirationOrDueDate]," _
                & " [ReturnMode]," _
                & " [ReferenceNumber]," _
                & " [ShippingChargePurchased]," _
                & " [ShippingChargeOverride]," _
                & " [ShippingServiceID]," _
                & " [ShippingTrackingNumber]," _
                & " [ShippingNotes]," _
                & " [DBTimeStamp]," _
                & " [ReasonCodeID]," _
                & " [ExchangeID]," _
                & " [ChannelType]," _
                & " [DefaultDiscountReasonCodeID]," _
                & " [DefaultReturnReasonCodeID]," _
                & " [DefaultTaxChangeReasonCodeID]," _
                & " [BatchNumber]" _
                & " FROM [TransactionHold]" _
                & " WHERE [ID] = @ID"

            ' Get the data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The Integer ID becomes an int parameter, so a missing row simply leaves the
                    ' result table empty.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        ' Populate a new data table and return it to the calling program
                        GetRecord = New clsDsTransactionHold
                        ' The returned data set holds the row in its "TransactionHold" table.
                        ' Callers must check that the table has a row before reading it.
                        sqlDataAdapter.Fill(GetRecord, "TransactionHold")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The message names GetRecord and keeps the original failure as the inner exception.
            Throw New ApplicationException("clsDbTransactionHold.GetRecord: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

#End Region

End Class
