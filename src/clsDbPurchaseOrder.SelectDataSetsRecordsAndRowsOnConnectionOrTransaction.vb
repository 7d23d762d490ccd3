' Reads rows from the PurchaseOrder table through a connection (and, for one method, a
' transaction) that the caller supplies. Each method builds a SELECT over the same fixed column
' list and adds a WHERE clause. That clause is either derived from the names of the supplied
' SqlParameters, using equality or LIKE for string values, or fixed to the ID column; some methods
' then append a caller-given ORDER BY. The SQL runs through a SqlDataAdapter into the typed
' dataset clsDsPurchaseOrder, or, for GetDataRow, into a typed table whose first row is returned.
' Any failure except a thread abort is rethrown as an ApplicationException that keeps the original
' exception as its inner exception.
Option Explicit On
Option Strict On

Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic


Partial Friend NotInheritable Class clsDbPurchaseOrder


#Region " Select Methods "

    ''' <summary>
    ''' Fetches matching records from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A clsDsPurchaseOrder containing matching records</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder

        ' This is assigned only inside the Using blocks; any path that skips the assignment ends
        ' in a throw, so the Return below is reached only after Fill has run.
        Dim dsReturn As clsDsPurchaseOrder

        Dim asWheres As List(Of String)

        Try
            ' Holds one "[Column] = @Column" style clause per supplied parameter, later joined
            ' into the WHERE clause.
            asWheres = New List(Of String)

            Dim strSelect As String = String.Empty
            ' The same column list is repeated in every method of this file, so a column added to
            ' the table appears in a method's results only once it is added to that method's copy.
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder]"

            ' An empty parameter array adds no clauses and the query returns every row of the
            ' table; passing Nothing explicitly makes this loop throw, which surfaces as the
            ' wrapped ApplicationException.
            For Each spParam As SqlParameter In aspParams
                ' The column name is derived by stripping the '@', and the same name is reused as
                ' the parameter reference in the SQL text, so a name without it could not serve
                ' both roles.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Example: a parameter named "@PONumber" yields "[PONumber] = @PONumber"; Trim
                ' removes '@' from both ends, so the parameter name must match a column name
                ' exactly.
                asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Clauses are ANDed in parameter order, e.g. "@StoreID" and "@Status" give " WHERE
            ' [StoreID] = @StoreID AND [Status] = @Status", so a row must satisfy every criterion.
            If asWheres.Count > 0 Then strSelect &= " WHERE " & Microsoft.VisualBasic.Join(asWheres.ToArray, " AND ")

            ' If the caller's connection is closed, Fill opens it and closes it again afterwards;
            ' an already open connection is left open.
            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' CommandTimeout is in seconds, so a query running longer than 15 seconds fails
                ' and is reported through the wrapping catch below.
                cmdSelect.CommandTimeout = 15

                ' The same parameter objects whose names built the WHERE text are attached here,
                ' so every reference in the SQL has a matching value.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    ' Rows land in the dataset's table named "PurchaseOrder"; no match still
                    ' returns an empty dataset rather than Nothing.
                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            ' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped
            ' like other errors.
            Throw

        Catch xcp As Exception

            ' The original exception is kept as InnerException, and its message is appended so the
            ' cause shows at the top level.
            Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        ' Callers receive a new dataset each call; it is not shared between calls.
        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches matching records from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="strOrderBy">Column (and sort order) to sort by</param>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A clsDsPurchaseOrder containing matching records, sorted in the specified order</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Dim asWheres As List(Of String)

        Try
            asWheres = New List(Of String)

            Dim strSelect As String = String.Empty
            ' Same SELECT and WHERE construction as GetDataSet; only the ORDER BY appended
            ' afterwards differs.
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If asWheres.Count > 0 Then strSelect &= " WHERE " & Microsoft.VisualBasic.Join(asWheres.ToArray, " AND ")
            ' strOrderBy is inserted verbatim after the WHERE clause, e.g. "[DateCreated] DESC"
            ' gives "... ORDER BY [DateCreated] DESC"; an empty string leaves a bare "ORDER BY "
            ' that the server rejects, which arrives here as the wrapped exception.
            strSelect &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' Sorting happens on the server, so the rows reach the dataset already in the
                ' requested order.
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches matching records from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A clsDsPurchaseOrder containing matching records</returns>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Dim asWheres As List(Of String)

        Try
            asWheres = New List(Of String)

            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only the runtime type of Value picks the operator: a String uses LIKE, while a
                ' number, date, DBNull or Nothing falls through to equality.
                If TypeOf spParam.Value Is String Then
                    ' No wildcards are added here, so the caller puts them in the value: "PO-1%"
                    ' matches every PONumber beginning with "PO-1", while "PO-1" alone behaves
                    ' like an equality test.
                    asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values keep exact matching, so an "@ID" parameter holding 42
                    ' still produces "[ID] = @ID".
                    asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' A mix of LIKE and equality clauses is still ANDed, e.g. "[POTitle] LIKE @POTitle AND
            ' [StoreID] = @StoreID".
            If asWheres.Count > 0 Then strSelect &= " WHERE " & Microsoft.VisualBasic.Join(asWheres.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches matching records from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="strOrderBy">Column (and sort order) to sort by</param>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A clsDsPurchaseOrder containing matching records, sorted in the specified order</returns>
    Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Dim asWheres As List(Of String)

        Try
            asWheres = New List(Of String)

            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values again switch to LIKE here, so the ORDER BY applies only to rows
                ' that match the patterns.
                If TypeOf spParam.Value Is String Then
                    asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If asWheres.Count > 0 Then strSelect &= " WHERE " & Microsoft.VisualBasic.Join(asWheres.ToArray, " AND ")
            ' ORDER BY must follow the full WHERE clause; appending it before the loop finished
            ' would put it in the middle of the conditions.
            strSelect &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    ' As with the other methods, an empty result is an empty table inside a
                    ' non-null dataset.
                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches matching records from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <returns>A clsDsPurchaseOrder containing matching records</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Try
            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            ' The trailing space keeps "FROM [PurchaseOrder]" separate from the fixed WHERE clause
            ' that follows.
            strSelect &= "FROM [PurchaseOrder] "
            ' The filter is fixed to the ID column, so no parameter-name checking is needed.
            strSelect &= "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, and the name must
                ' match "@ID" in the text above.
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    ' The dataset holds every row whose ID equals intID, or none when no row
                    ' matches.
                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches matching records from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="strOrderBy">Column (and sort order) to sort by</param>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <returns>A clsDsPurchaseOrder containing matching records, sorted in the specified order</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Try
            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder] "
            ' The trailing space matters: without it the text would read "@IDORDER BY" and fail to
            ' parse.
            strSelect &= "WHERE [ID] = @ID "
            ' With the ID filter this sort only orders the rows sharing that ID.
            strSelect &= "ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Fetches a single record from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <returns>A clsDsPurchaseOrder containing a single record</returns>
    Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Try
            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder] "
            ' The query is the same as GetDataSet by ID; only the method name in the error message
            ' differs.
            strSelect &= "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                ' Unlike the ParamArray variants, the value comes from a plain Integer, so the
                ' caller needs no SqlParameter.
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            ' The method name in this message is what lets a reader tell a GetRecord failure from
            ' a GetDataSet one.
            Throw New ApplicationException("clsDbPurchaseOrder.GetRecord: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches a single record from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A clsDsPurchaseOrder containing a single record</returns>
    Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Dim asWheres As List(Of String)

        Try
            asWheres = New List(Of String)

            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Nothing here limits the result to one row; if the criteria match several rows, all
            ' of them are returned and the caller picks among them.
            If asWheres.Count > 0 Then strSelect &= " WHERE " & Microsoft.VisualBasic.Join(asWheres.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    ' The caller reads the record from the dataset's "PurchaseOrder" table after
                    ' this returns.
                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            Throw New ApplicationException("clsDbPurchaseOrder.GetRecord: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches a single record from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A clsDsPurchaseOrder containing a single record</returns>
    Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder

        Dim dsReturn As clsDsPurchaseOrder

        Dim asWheres As List(Of String)

        Try
            asWheres = New List(Of String)

            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            strSelect &= "FROM [PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The same string-to-LIKE rule as GetDataSetLike, so wildcard characters in string
                ' values are treated as patterns.
                If TypeOf spParam.Value Is String Then
                    asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If asWheres.Count > 0 Then strSelect &= " WHERE " & Microsoft.VisualBasic.Join(asWheres.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    dsReturn = New clsDsPurchaseOrder

                    daSelect.Fill(dsReturn, "PurchaseOrder")

                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            ' The message names GetRecord for the LIKE variant as well.
            Throw New ApplicationException("clsDbPurchaseOrder.GetRecord: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Fetches a strongly typed clsDrPurchaseOrder row from database table "PurchaseOrder"
    ''' </summary>
    ''' <param name="scConnection">SQL Connection</param>
    ''' <param name="stTransaction">SQL Transaction</param>
    ''' <returns>A clsDrPurchaseOrder containing a single record</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrPurchaseOrder

        ' Starts as Nothing so an empty result returns Nothing instead of a row.
        Dim drReturn As clsDrPurchaseOrder = Nothing

        Try
            Dim strSelect As String = String.Empty
            strSelect &= "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] "
            ' With no WHERE and no ORDER BY, the returned row is simply the first one the server
            ' sends, and the server does not guarantee that order.
            strSelect &= "FROM [PurchaseOrder]"

            ' Passing the transaction enlists the command in it; a command on a connection with a
            ' pending local transaction must carry that transaction or execution fails.
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    ' The typed table is filled directly, without a dataset, because only one row
                    ' is wanted.
                    Using dtPurchaseOrder As New clsDtPurchaseOrder
                        ' Fill creates its rows through the typed table, which is what the cast
                        ' below depends on.
                        daSelect.Fill(dtPurchaseOrder)

                        ' Only the first row is taken; the cast throws, and is then wrapped, if
                        ' the table yields rows of another type.
                        If dtPurchaseOrder.Rows.Count > 0 Then drReturn = DirectCast(dtPurchaseOrder.Rows(0), clsDrPurchaseOrder)
                    End Using
                End Using
            End Using

        Catch xcp As System.Threading.ThreadAbortException

            Throw

        Catch xcp As Exception

            Throw New ApplicationException("clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & xcp.Message, xcp)

        End Try

        ' Returns Nothing when the table was empty, so callers must check before reading fields.
        Return drReturn

    End Function

#End Region

End Class
