Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrder

#Region " Get Data "

    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

        Dim dtOrder As clsDtOrder

        ' The same SqlParameter objects are added to the command, and a parameter can belong to
        ' only one command's collection, so callers should build new parameters for every call.
        Try
            ' Array to hold each WHERE statement, so later we can join them using AND
            Dim asWhere As New List(Of String)

            ' Start with the basic SQL query
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

            ' Loop each parameter
            For Each pspParam As SqlParameter In aspParams
                ' Check to make sure the parameter starts with @
                If pspParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
                ' Add the WHERE statement to the array
                asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] = " & pspParam.ParameterName)
            Next

            ' Was at least one WHERE statement given?
            If asWhere.Count > 0 Then
                ' Yes, so now add them to the SQL, separated by AND
                strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
            End If

            ' Add an ORDER BY clause
            strSql &= " ORDER BY " & strOrderBy

            ' Create a new connection to the database
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Fifteen seconds is half the SqlCommand default of 30, so a slow query fails
                    ' sooner and reaches the caller as an ApplicationException.
                    sqlComm.CommandTimeout = 15

                    ' Add the parameters and their values
                    sqlComm.Parameters.AddRange(aspParams)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataTable
                        dtOrder = New clsDtOrder

                        ' Fill the DataTable with data
                        sqlDa.Fill(dtOrder)

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            ' Any failure is rethrown as an ApplicationException with the original as
            ' InnerException. This includes a column name that does not exist, bad ORDER BY text
            ' or a failed connection.
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataTable
        Return dtOrder

    End Function

    Friend Shared Overloads Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

        Dim dtOrder As clsDtOrder

        Try
            ' Array to hold each WHERE statement, so later we can join them using AND
            Dim asWhere As New List(Of String)

            ' Start with the basic SQL query
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

            ' Loop each parameter
            For Each pspParam As SqlParameter In aspParams
                ' Check to make sure the parameter starts with @
                If pspParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
                ' Add the WHERE statement to the array
                If TypeOf (pspParam.Value) Is String Then
                    ' The runtime type of Value, not the parameter's SqlDbType, chooses the
                    ' operator, so a number passed as a String still goes through LIKE.
                    asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] LIKE " & pspParam.ParameterName)
                Else
                    ' Integers, dates, decimals and booleans are matched exactly.
                    asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] = " & pspParam.ParameterName)
                End If
            Next

            ' Was at least one WHERE statement given?
            If asWhere.Count > 0 Then
                ' Yes, so now add them to the SQL, separated by AND
                strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
            End If

            ' Create a new connection to the database
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries. A leading-wildcard LIKE on a
                    ' large table is the most likely to reach it.
                    sqlComm.CommandTimeout = 15

                    ' Add the parameters and their values
                    sqlComm.Parameters.AddRange(aspParams)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataTable
                        dtOrder = New clsDtOrder

                        ' Fill the DataTable with data
                        sqlDa.Fill(dtOrder)

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            ' This uses the same message prefix as every other DataTable method here, so
            ' InnerException and the stack trace show which overload failed.
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataTable
        Return dtOrder

    End Function

    ''' <summary>
    ''' Combines the LIKE rules of GetDataTableLike with the sorting of GetDataTableSort. The WHERE
    ''' clause must come before ORDER BY, so the order of these two steps must stay as it is.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

        Dim dtOrder As clsDtOrder

        Try
            ' Array to hold each WHERE statement, so later we can join them using AND
            Dim asWhere As New List(Of String)

            ' Start with the basic SQL query
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

            ' Loop each parameter
            For Each pspParam As SqlParameter In aspParams
                ' Check to make sure the parameter starts with @
                If pspParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
                ' Add the WHERE statement to the array
                If TypeOf (pspParam.Value) Is String Then
                    ' String values use LIKE, so "%" and "_" in the value act as wildcards.
                    asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] LIKE " & pspParam.ParameterName)
                Else
                    ' Any value that is not a String uses equality.
                    asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] = " & pspParam.ParameterName)
                End If
            Next

            ' Was at least one WHERE statement given?
            If asWhere.Count > 0 Then
                ' Yes, so now add them to the SQL, separated by AND
                strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
            End If

            ' Add an ORDER BY clause
            strSql &= " ORDER BY " & strOrderBy

            ' Create a new connection to the database
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries.
                    sqlComm.CommandTimeout = 15

                    ' Add the parameters and their values
                    sqlComm.Parameters.AddRange(aspParams)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataTable
                        dtOrder = New clsDtOrder

                        ' Fill the DataTable with data
                        sqlDa.Fill(dtOrder)

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            ' This wraps the error the same way as the other DataTable methods.
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataTable
        Return dtOrder

    End Function

    ''' <summary>
    ''' Returns the order or orders with the given ID. If no row matches, the table comes back empty
    ''' rather than Nothing, so callers check Rows.Count.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable(ByVal intID As Integer) As clsDtOrder

        Dim dtOrder As clsDtOrder

        Try
            ' Select the record
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID"

            ' Open a database connection
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries.
                    sqlComm.CommandTimeout = 15
                    ' AddWithValue infers an Int parameter from the Integer. The name "@ID" must
                    ' match the placeholder in strSql exactly.
                    sqlComm.Parameters.AddWithValue("@ID", intID)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataTable
                        dtOrder = New clsDtOrder
                        ' Fill the DataTable with data
                        sqlDa.Fill(dtOrder)

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataTable
        Return dtOrder

    End Function

    ''' <summary>
    ''' Same lookup as GetDataTable(intID) with an ORDER BY added. The sort only affects the result
    ''' when more than one row shares the ID.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtOrder

        Dim dtOrder As clsDtOrder

        Try
            ' Select the record
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Open a database connection
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries.
                    sqlComm.CommandTimeout = 15
                    ' This parameter fills the @ID placeholder that sits before the ORDER BY text
                    ' in strSql.
                    sqlComm.Parameters.AddWithValue("@ID", intID)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataTable
                        dtOrder = New clsDtOrder
                        ' Fill the DataTable with data
                        sqlDa.Fill(dtOrder)

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            ' This wraps the error the same way as the other DataTable methods.
            Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataTable
        Return dtOrder

    End Function

    ''' <summary>
    ''' Returns every order with no filter, so the size of the result grows with the table, and the
    ''' whole load must finish within the 15 second timeout. Rows are loaded into the data set's
    ''' table named "Order". If clsDsOrder has no table by that name, Fill adds a new untyped one.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsOrder

        Dim ds As clsDsOrder

        Try
            ' Select all records
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

            ' Open a database connection
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Unfiltered reads are the most likely to reach this limit as the table grows.
                    sqlComm.CommandTimeout = 15

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataSet
                        ds = New clsDsOrder
                        ' Fill the DataSet with data
                        sqlDa.Fill(ds, "Order")

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            ' This wraps the error the same way as the other DataSet methods, with the original
            ' exception kept as InnerException.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataSet
        Return ds

    End Function

    ''' <summary>
    ''' Returns every order, sorted. strOrderBy is appended as it stands, so it must be a valid
    ''' ORDER BY list such as "[Time] DESC, [ID]". An empty string leaves a bare ORDER BY and the
    ''' query fails with an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsOrder

        Dim ds As clsDsOrder

        Try
            ' Select all records
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] ORDER BY " & strOrderBy

            ' Open a database connection
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries.
                    sqlComm.CommandTimeout = 15

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataSet
                        ds = New clsDsOrder
                        ' Fill the DataSet with data
                        sqlDa.Fill(ds, "Order")

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataSet
        Return ds

    End Function

    ''' <summary>
    ''' Same equality filter as GetDataTableSort, without sorting, loaded into the "Order" table of
    ''' a typed data set. Calling it with no arguments resolves to the parameterless GetDataSet
    ''' overload, which returns the same rows.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder

        Dim ds As clsDsOrder

        Try
            ' Array to hold each WHERE statement, so later we can join them using AND
            Dim asWhere As New List(Of String)

            ' Start with the basic SQL query
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

            ' Loop each parameter
            For Each pspParam As SqlParameter In aspParams
                ' Check to make sure the parameter starts with @
                If pspParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
                ' Add the WHERE statement to the array
                asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] = " & pspParam.ParameterName)
            Next

            ' Was at least one WHERE statement given?
            If asWhere.Count > 0 Then
                ' Yes, so now add them to the SQL, separated by AND
                strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
            End If

            ' Open a database connection
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries.
                    sqlComm.CommandTimeout = 15

                    ' Add the parameters and their values
                    sqlComm.Parameters.AddRange(aspParams)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataSet
                        ds = New clsDsOrder
                        ' Fill the DataSet with data
                        sqlDa.Fill(ds, "Order")

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataSet
        Return ds

    End Function

    ''' <summary>
    ''' Equality filter plus ORDER BY, loaded into a data set. The parameter names must be real
    ''' column names of Order, and strOrderBy follows the same rules as in GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder

        Dim ds As clsDsOrder

        Try
            ' Array to hold each WHERE statement, so later we can join them using AND
            Dim asWhere As New List(Of String)

            ' Start with the basic SQL query
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

            ' Loop each parameter
            For Each pspParam As SqlParameter In aspParams
                ' Check to make sure the parameter starts with @
                If pspParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
                ' Add the WHERE statement to the array
                asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] = " & pspParam.ParameterName)
            Next

            ' Was at least one WHERE statement given?
            If asWhere.Count > 0 Then
                ' Yes, so now add them to the SQL, separated by AND
                strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
            End If

            ' Add an ORDER BY statement
            strSql &= " ORDER BY " & strOrderBy

            ' Open a database connection
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries.
                    sqlComm.CommandTimeout = 15

                    ' Add the parameters and their values
                    sqlComm.Parameters.AddRange(aspParams)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataSet
                        ds = New clsDsOrder
                        ' Fill the DataSet with data
                        sqlDa.Fill(ds, "Order")

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataSet
        Return ds

    End Function

    ''' <summary>
    ''' Data set version of GetDataTableLike. String values use LIKE with caller-supplied wildcards,
    ''' and all other values use equality. The result is unsorted.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder

        Dim ds As clsDsOrder

        Try
            ' Array to hold each WHERE statement, so later we can join them using AND
            Dim asWhere As New List(Of String)

            ' Start with the basic SQL query
            Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

            ' Loop each parameter
            For Each pspParam As SqlParameter In aspParams
                ' Check to make sure the parameter starts with @
                If pspParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
                ' Add the WHERE statement to the array
                If TypeOf (pspParam.Value) Is String Then
                    ' Wildcards in the value are honoured here, so a literal "%" in the search
                    ' text also matches anything.
                    asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] LIKE " & pspParam.ParameterName)
                Else
                    ' Any value that is not a String uses equality.
                    asWhere.Add("[" & pspParam.ParameterName.Trim("@"c) & "] = " & pspParam.ParameterName)
                End If
            Next

            ' Was at least one WHERE statement given?
            If asWhere.Count > 0 Then
                ' Yes, so now add them to the SQL, separated by AND
                strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
            End If

            ' Open a database connection
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()

                ' Create a new command to retrieve the data
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' Same 15 second limit as the other queries.
                    sqlComm.CommandTimeout = 15

                    ' Add the parameters and their values
                    sqlComm.Parameters.AddRange(aspParams)

                    ' Create a DataAdapter to run the command
                    Using sqlDa As New SqlDataAdapter(sqlComm)

                        ' Create a new typed DataSet
                        ds = New clsDsOrder
                        ' Fill the DataSet with data
                        sqlDa.Fill(ds, "Order")

                    End Using

                End Using

                ' Close the connection
                sqlConn.Close()

            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException occurs when a Response.Redirect is used
            Throw
        Catch ex As Exception
            ' This wraps the error the same way as the other DataSet methods.
            Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
        End Try

        ' Return the DataSet
        Return ds

    End Function


#End Region

End Class
