Option Explicit On
Option Strict On
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbItem
    '----------------------------------------------------------------------------------------
    '' <summary>
    '' Gets a DataTable of records from the "Item" table
    '' based on a list of provided search arguments. Multiple conditions are AND'ed together to form the query.
    '' </summary>
    '' <param name="scConnection">An open SQL Connection for the query</param>
    '' <param name="stTransaction">An optional transaction to apply to the query. May be Nothing.</param>
    '' <param name="aspParams">A list of parameter values to include in the SQL where clause, formatted "[fieldname] = @fieldname"</param>
    '' <remarks>An ApplicationException is thrown if any required parameter is missing or an error occurs.</remarks>
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItem

        ' Each parameter adds one condition, so passing no parameters returns the whole Item
        ' table. String values are compared with LIKE, so the caller supplies any wildcards. For
        ' example, "@Description" = "Wid%" matches every description starting with "Wid". A string
        ' with no wildcard acts as an exact match, except that "_" and "[" in the value are still
        ' read as pattern characters.
        Try

            ' Hold the query column names to be AND'ed together in the where clause.
            ' This value may remain empty, be a single name, or several names AND'ed together.
            Dim lstWhereColumnNames As New List(Of String)

            '--------------------------------------------------------------------------------
            ' Append column names to the where clause for each non-null parameter value.
            For Each spCurr As SqlParameter In aspParams

                ' Ensure that the parameter name format starts with "@" in anticipation of adding it to SQL.
                ' This is not strictly necessary yet but helps avoid confusion later when debugging.
                If Not spCurr.ParameterName.StartsWith("@") Then
                    ' The parameter name does two jobs: it is the SQL placeholder, and with the
                    ' "@" trimmed it is the column name. Trim strips "@" from both ends, so
                    ' "@Price" gives "[Price] = @Price". The name must therefore equal an Item
                    ' column, or SQL Server rejects the query. This check runs before any command
                    ' is built, so a bad name never reaches the database.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If

                ' If we get here OK then start/append to the where clause.
                If TypeOf spCurr.Value Is String Then
                    ' Strings have SQL LIKE AND drop the leading "@" from the database column name.
                    lstWhereColumnNames.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else ' Numbers, GUIDs, etc rather than string text. Note tnat Date() may need testing.
                    ' Not strings have SQL equality AND. This may be boolean, GUID, or other so don't force SQL LIKE mamtch.
                    lstWhereColumnNames.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If

            Next

            ' Generate the base SQL command text with " WHERE " plus columns AND'ed together.
            Dim strSelectColumns As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item]"
            ' Without parameters no WHERE is added, so the base column list is the whole query.
            Dim strQuery As String = strSelectColumns

            ' Append each column name condition as AND parts of the where clause.
            If lstWhereColumnNames.Count > 0 Then
                ' With "@Description" = "Wid%" and "@DepartmentID" = 3 this yields " WHERE
                ' [Description] LIKE @Description AND [DepartmentID] = @DepartmentID". Every
                ' condition is required; there is no OR form.
                strQuery &= " WHERE " & Join(lstWhereColumnNames.ToArray, " AND ")
            End If

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                ' The timeout is in seconds. A query that runs longer raises an SqlException,
                ' which the catch below wraps like any other error.
                cmdDb.CommandTimeout = 15

                ' Append all the member parameter values to the query.
                cmdDb.Parameters.AddRange(aspParams)

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    ' The result is returned through the function name. If Fill throws, the catch
                    ' rethrows and no partly filled table is returned.
                    GetDataTableLike = New clsDtItem()
                    ' Fill copies rows into the typed table's columns by column name. Renaming a
                    ' column in the SELECT breaks that match for the column.
                    daItem.Fill(GetDataTableLike)
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so it is not turned into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure reaches the caller as an ApplicationException, with the original
            ' kept as InnerException. This includes the "@" check above, so that message arrives
            ' with this prefix.
            Throw New ApplicationException("clsDbItem.GetDataTable: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try

    End Function ' GetDataTableLike

    '----------------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItem

        ' This matches GetDataTableLike, then adds an ORDER BY. strOrderBy is required: Nothing or
        ' an empty string is rejected by SafeOrderBy and surfaces as an ApplicationException.
        Try

            ' Hold the query column names to be AND'ed together in the where clause.
            ' This value may remain empty, be a single name, or several names AND'ed together.
            Dim lstWhereColumnNames As New List(Of String)

            '--------------------------------------------------------------------------------
            ' Append column names to the where clause for each non-null parameter value.
            For Each spCurr As SqlParameter In aspParams

                ' Ensure that the parameter name format starts with "@" in anticipation of adding it to SQL.
                ' This is not strictly necessary yet but helps avoid confusion later when debugging.
                If Not spCurr.ParameterName.StartsWith("@") Then
                    ' The same rule as in GetDataTableLike applies: the trimmed name must be an
                    ' Item column.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If

                ' If we get here OK then start/append to the where clause.
                If TypeOf spCurr.Value Is String Then
                    ' Strings have SQL LIKE AND drop the leading "@" from the database column name.
                    lstWhereColumnNames.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else ' Numbers, GUIDs, etc rather than string text. Note tnat Date() may need testing.
                    ' Not strings have SQL equality AND. This may be boolean, GUID, or other so don't force SQL LIKE mamtch.
                    lstWhereColumnNames.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If

            Next

            ' Generate the base SQL command text with " WHERE " plus columns AND'ed together.
            Dim strSelectColumns As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item]"
            Dim strQuery As String = strSelectColumns

            ' Append each column name condition as AND parts of the where clause.
            If lstWhereColumnNames.Count > 0 Then
                ' The WHERE must be appended before the ORDER BY, which is why the sort is added
                ' only after this step.
                strQuery &= " WHERE " & Join(lstWhereColumnNames.ToArray, " AND ")
            End If

            ' Append in an ORDER BY clause.
            strQuery &= " ORDER BY " & SafeOrderBy(strOrderBy)

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                ' The timeout is in seconds, the same as in the other queries.
                cmdDb.CommandTimeout = 15

                ' Append all the member parameter values to the query.
                cmdDb.Parameters.AddRange(aspParams)

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    ' The rows arrive in the order given by strOrderBy. This order holds only
                    ' until the caller sorts or filters the table.
                    GetDataTableLikeSort = New clsDtItem()
                    daItem.Fill(GetDataTableLikeSort)
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetDataTable: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try

    End Function ' GetDataTableLikeSort

    '----------------------------------------------------------------------------------------
    '' <summary>
    '' Gets a DataTable of records from the "Item" table
    '' for the record with the provided ID.
    '' </summary>
    '' <param name="scConnection">An open SQL Connection for the query</param>
    '' <param name="stTransaction">An optional transaction to apply to the query. May be Nothing.</param>
    '' <param name="intID">The ID of the record to retrieve.</param>
    '' <remarks>An ApplicationException is thrown if any required parameter is missing or an error occurs.</remarks>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtItem

        ' The single condition on [ID] is the only filter. An ID with no matching row gives an
        ' empty table, not an error.
        Try

            ' Generate the base SQL command text.
            Dim strSelectColumns As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item]"
            ' The ID is always sent as a parameter, never joined into the text.
            Dim strQuery As String = strSelectColumns & " WHERE [ID] = @ID"

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                ' The timeout is in seconds.
                cmdDb.CommandTimeout = 15

                ' Append all the member parameter values to the query.
                cmdDb.Parameters.AddWithValue("@ID", intID) ' Integer

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    GetDataTable = New clsDtItem()
                    ' The result is returned through the function name.
                    daItem.Fill(GetDataTable)
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetDataTable: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try

    End Function ' GetDataTable

    '----------------------------------------------------------------------------------------
    '' <summary>
    '' Gets a sorted DataTable of records from the "Item" table
    '' for the record with the provided ID.
    '' </summary>
    '' <param name="scConnection">An open SQL Connection for the query</param>
    '' <param name="stTransaction">An optional transaction to apply to the query. May be Nothing.</param>
    '' <remarks>An ApplicationException is thrown if any required parameter is missing or an error occurs.</remarks>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtItem

        ' SafeOrderBy runs while the query text is built, so an invalid sort string fails before
        ' the command touches the database.
        Try

            ' Generate the base SQL command text.
            Dim strSelectColumns As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item]"
            ' The condition is on a single ID, so the ORDER BY only affects the result if more
            ' than one row shares that ID.
            Dim strQuery As String = strSelectColumns & " WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdDb.CommandTimeout = 15

                ' Append all the member parameter values to the query.
                cmdDb.Parameters.AddWithValue("@ID", intID) ' Integer

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    GetDataTableSort = New clsDtItem()
                    ' The result is returned through the function name.
                    daItem.Fill(GetDataTableSort)
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetDataTable: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try

    End Function ' GetDataTableSort

    '----------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsItem
        ' This reads the whole Item table with no filter, so the result grows with the table.
        Try

            ' Generate the base SQL command text.
            Dim strQuery As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item]"

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdDb.CommandTimeout = 15

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    GetDataSet = New clsDsItem()
                    ' The rows go into the dataset table named "Item". If clsDsItem has no table
                    ' of that name, Fill adds a separate untyped table instead.
                    daItem.Fill(GetDataSet, "Item")
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetDataSet: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSet

    '----------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsItem
        ' strOrderBy is checked while the query string is being built. Because that happens inside
        ' the Try, a rejected sort string arrives as an ApplicationException with this method's
        ' prefix.
        Try

            ' Generate the base SQL command text.
            Dim strQuery As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item] ORDER BY " & SafeOrderBy(strOrderBy)

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdDb.CommandTimeout = 15

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    GetDataSetSort = New clsDsItem()
                    ' The table name "Item" must match the typed dataset's table for the rows to
                    ' land in it.
                    daItem.Fill(GetDataSetSort, "Item")
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetDataSet: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSetSort

    '----------------------------------------------------------------------------------------
    '' <summary>
    '' Gets a DataSet of records from the "Item" table
    '' based on a list of provided search arguments. Multiple conditions are AND'ed together to form the query.
    '' </summary>
    '' <param name="scConnection">An open SQL Connection for the query</param>
    '' <param name="stTransaction">An optional transaction to apply to the query. May be Nothing.</param>
    '' <param name="aspParams">A list of parameter values to include in the SQL where clause, formatted "[fieldname] = @fieldname"</param>
    '' <remarks>An ApplicationException is thrown if any required parameter is missing or an error occurs.</remarks>
    Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItem
        ' Unlike GetDataTableLike, every value here, strings included, is compared with "=". A "%"
        ' in a string value is therefore matched literally, not as a wildcard.
        Try

            ' Hold the query column names to be AND'ed together in the where clause.
            ' This value may remain empty, be a single name, or several names AND'ed together.
            Dim lstWhereColumnNames As New List(Of String)

            '--------------------------------------------------------------------------------
            ' Append column names to the where clause for each non-null parameter value.
            For Each spCurr As SqlParameter In aspParams

                ' Ensure that the parameter name format starts with "@" in anticipation of adding it to SQL.
                ' This is not strictly necessary yet but helps avoid confusion later when debugging.
                If Not spCurr.ParameterName.StartsWith("@") Then
                    ' The trimmed parameter name is used as the column name, so it must equal an
                    ' Item column.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If

                ' If we get here OK then start/append to the where clause.
                ' All values have SQL equality AND. This may be boolean, GUID, or other so don't force SQL LIKE mamtch.
                lstWhereColumnNames.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)

            Next

            ' Generate the base SQL command text with " WHERE " plus columns AND'ed together.
            Dim strQuery As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item]"

            ' Append each column name condition as AND parts of the where clause.
            If lstWhereColumnNames.Count > 0 Then
                ' If no parameters are given, no WHERE is added and the whole table is returned.
                strQuery &= " WHERE " & Join(lstWhereColumnNames.ToArray, " AND ")
            End If

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdDb.CommandTimeout = 15

                ' Append all the member parameter values to the query.
                cmdDb.Parameters.AddRange(aspParams)

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    GetDataSet = New clsDsItem()
                    ' Rows fill the dataset table named "Item".
                    daItem.Fill(GetDataSet, "Item")
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetDataSet: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSet

    '----------------------------------------------------------------------------------------
    '' <summary>
    '' Gets a sorted DataSet of records from the "Item" table
    '' based on a list of provided search arguments. Multiple conditions are AND'ed together to form the query.
    '' </summary>
    '' <param name="scConnection">An open SQL Connection for the query</param>
    '' <param name="stTransaction">An optional transaction to apply to the query. May be Nothing.</param>
    '' <param name="aspParams">A list of parameter values to include in the SQL where clause, formatted "[fieldname] = @fieldname"</param>
    '' <remarks>An ApplicationException is thrown if any required parameter is missing or an error occurs.</remarks>
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItem
        ' This matches the dataset search above: strings are compared with "=", not LIKE. The
        ' result is then sorted by strOrderBy.
        Try

            ' Hold the query column names to be AND'ed together in the where clause.
            ' This value may remain empty, be a single name, or several names AND'ed together.
            Dim lstWhereColumnNames As New List(Of String)

            '--------------------------------------------------------------------------------
            ' Append column names to the where clause for each non-null parameter value.
            For Each spCurr As SqlParameter In aspParams

                ' Ensure that the parameter name format starts with "@" in anticipation of adding it to SQL.
                ' This is not strictly necessary yet but helps avoid confusion later when debugging.
                If Not spCurr.ParameterName.StartsWith("@") Then
                    ' The same rule applies: the name with "@" trimmed must be an Item column.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                End If

                ' If we get here OK then start/append to the where clause.
                ' All values have SQL equality AND. This may be boolean, GUID, or other so don't force SQL LIKE mamtch.
                lstWhereColumnNames.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)

            Next

            ' Generate the base SQL command text with " WHERE " plus columns AND'ed together.
            Dim strQuery As String = "SELECT [BinLocation], [BuydownPrice], [BuydownQuantity], [CommissionAmount], [CommissionMaximum], [CommissionMode], [CommissionPercentProfit], [CommissionPercentSale], [Description], [FoodStampable], [HQID], [ItemNotDiscountable], [LastReceived], [LastUpdated], [Notes], [QuantityCommitted], [SerialNumberCount], [TareWeightPercent], [ID], [ItemLookupCode], [DepartmentID], [CategoryID], [MessageID], [Price], [PriceA], [PriceB], [PriceC], [SalePrice], [SaleStartDate], [SaleEndDate], [QuantityDiscountID], [TaxID], [ItemType], [Cost], [Quantity], [ReorderPoint], [RestockLevel], [TareWeight], [SupplierID], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [BarcodeFormat], [PriceLowerBound], [PriceUpperBound], [PictureName], [LastSold], [ExtendedDescription], [SubDescription1], [SubDescription2], [SubDescription3], [UnitOfMeasure], [SubCategoryID], [QuantityEntryNotAllowed], [PriceMustBeEntered], [BlockSalesReason], [BlockSalesAfterDate], [Weight], [Taxable], [DBTimeStamp], [BlockSalesBeforeDate], [LastCost], [ReplacementCost], [WebItem], [BlockSalesType], [BlockSalesScheduleID], [SaleType], [SaleScheduleID], [Consignment], [Inactive], [LastCounted], [DoNotOrder], [MSRP], [DateCreated], [Content], [UsuallyShip], [NumberFormat], [ItemCannotBeRet], [ItemCannotBeSold], [IsAutogenerated], [IsGlobalvoucher], [DeleteZeroBalanceEntry], [TenderID] FROM [Item]"

            ' Append each column name condition as AND parts of the where clause.
            If lstWhereColumnNames.Count > 0 Then
                ' The conditions must be in place before the ORDER BY below is appended.
                strQuery &= " WHERE " & Join(lstWhereColumnNames.ToArray, " AND ")
            End If

            ' Append an ORDER BY sort order
            strQuery &= " ORDER BY " & SafeOrderBy(strOrderBy)

            '--------------------------------------------------------------------------------
            ' Run the query against the database.
            Using cmdDb As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdDb.CommandTimeout = 15

                ' Append all the member parameter values to the query.
                cmdDb.Parameters.AddRange(aspParams)

                ' Run the query in command scope.
                Using daItem As New SqlDataAdapter(cmdDb)
                    GetDataSetSort = New clsDsItem()
                    ' Rows fill the dataset table named "Item".
                    daItem.Fill(GetDataSetSort, "Item")
                End Using ' daItem
            End Using ' cmdDb

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetDataSet: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSetSort

    '----------------------------------------------------------------------------------------
    '' <summary>
    '' Ensures that an ORDER BY clause holds only column names, sort directions and separators.
    '' </summary>
    Private Shared Function SafeOrderBy(strOrderBy As String) As String
        ' Only word characters, square brackets, whitespace, commas and periods are allowed.
        ' "[Description] DESC, ID" and "[Item].[Price]" pass. "LEN(Description)" fails on the
        ' parentheses, and anything with quotes, semicolons or hyphens fails too. Nothing and an
        ' empty string are rejected, and so is a string of whitespace alone.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' The text is returned unchanged. Column names are not checked against Item, so an unknown
        ' column fails when the query runs.
        Return strOrderBy
    End Function ' SafeOrderBy
End Class ' clsDbItem
