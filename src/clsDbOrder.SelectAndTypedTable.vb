' Looks up Order rows in an already loaded table by turning SqlParameter name/value pairs into a
' DataTable.Select filter, and defines the typed clsDtOrder table that holds those rows. Each
' lookup method makes one "Column = literal" term per parameter, joins the terms with AND and runs
' Select on the caller's table. LookupDataRowFromTable returns the first match, and
' LookupDataTableFromTable copies every match into a new clsDtOrder. clsDtOrder builds its 29
' columns in InitClass when created with the default constructor, and InitVars rebinds the cached
' column fields after deserialization or Clone. Its row-type overrides make every row a
' clsDrOrder, so the casts in both lookup methods and in the table's own members hold.
Option Explicit On
Option Strict On

Imports System
Imports System.Threading
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbOrder

#Region " Data Access Methods: Advanced "
#Region " LookupDataRowFromTable "

    ''' <summary>
    ''' Filters a DtOrder for a specific DrOrder by 
    ''' applying a dynamic equality filter based on a params array of Sql Parameters.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtOrder, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDrOrder

        ' Select returns its matches as an array, and it is cast to the typed row array. The terms
        ' list gets one entry per parameter, in parameter order.
        Dim arrFilteredTable() As clsDrOrder
        Dim aryFilterTerms As New List(Of String)
        Dim spParm As SqlParameter

        ' Every failure inside this block except a thread abort reaches the caller as one
        ' ApplicationException that names this method. This includes the validation exceptions
        ' thrown below.
        Try

            ' An empty ParamArray leaves the term list empty, so the filter is an empty string.
            ' Select then returns all rows and the first row of the table comes back.
            For Each spParm In aspParams

                ' The parameter name, minus its leading "@", is used as the column name in the
                ' filter. For example, "@CustomerID" with value 42 becomes "CustomerID = 42". A
                ' name without "@" is rejected instead of being cut one character short.
                If Not spParm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
                ElseIf TypeOf spParm.Value Is String Then
                    ' Single quotes are doubled so the value stays one string literal in the
                    ' filter. For example, "O'Brien" becomes Comment = 'O''Brien'. A string is
                    ' always quoted, even one that looks numeric, because this test runs before
                    ' the IsNumeric test.
                    aryFilterTerms.Add(spParm.ParameterName.Substring(1) & " = '" & CStr(spParm.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParm.Value Is Boolean Then
                    ' A Boolean is written as a quoted 'True' or 'False'. It is tested before
                    ' IsNumeric, so it never falls into the unquoted numeric branch.
                    aryFilterTerms.Add(spParm.ParameterName.Substring(1) & " = '" & CStr(CBool(spParm.Value)) & "'")
                ElseIf TypeOf spParm.Value Is DateTime Then
                    ' A DateTime is wrapped in # delimiters and formatted with the invariant
                    ' culture. The filter text is then month/day/year whatever the culture of the
                    ' current thread.
                    aryFilterTerms.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParm.ParameterName.Substring(1) & " = #{0}#", spParm.Value))
                ElseIf IsNumeric(spParm.Value) Then
                    ' Numbers are formatted with the invariant number format, so the decimal
                    ' separator is always a point. For example, 12.5 gives "Tax = 12.5" rather
                    ' than "Tax = 12,5", which the filter parser would misread.
                    aryFilterTerms.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParm.ParameterName.Substring(1) & " = {0}", spParm.Value))
                Else
                    ' A DBNull value lands here and is reported as System.DBNull. A Nothing value
                    ' also lands here, and the GetType call then raises an exception that the
                    ' outer Catch wraps.
                    Throw New ApplicationException("Cannot select by data type '" & spParm.Value.GetType.ToString & "' on field [" & spParm.ParameterName.Substring(1) & "]")
                End If

            Next

            ' The cast to clsDrOrder() works because GetRowType makes Select build an array of the
            ' typed row class rather than of plain DataRow. Select is given no sort, so the order
            ' of the matches is the table's default row order.
            arrFilteredTable = CType(dtTable.Select(String.Join(" AND ", aryFilterTerms.ToArray)), clsDrOrder())

            ' No match returns Nothing, not an exception, so callers must test the result.
            If arrFilteredTable Is Nothing OrElse arrFilteredTable.Length = 0 Then
                Return Nothing
            End If

            ' Only the first match is returned, and any further matches are ignored silently.
            Return arrFilteredTable(0)

        Catch expError As ThreadAbortException
            ' A thread abort is passed on as is, so it is not wrapped into an ApplicationException
            ' like other errors.
            Throw

        Catch expError As Exception
            ' The original exception is kept as InnerException, and its message is appended after
            ' the method and table names.
            Throw New ApplicationException("clsDbOrder.LookupDataRowFromTable: Error filtering data in table ""Order"": " & expError.Message, expError)

        End Try

    End Function

#End Region
#Region " LookupDataTableFromTable "

    ''' <summary>
    ''' Filters a DtOrder for all matching DrOrder objects by 
    ''' applying a dynamic equality filter based on a params array of Sql Parameters.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtOrder, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtOrder

        ' The filter terms are built exactly as in LookupDataRowFromTable. The difference is that
        ' every match is copied into a new table instead of only the first row being returned.
        Dim arrFilteredTable() As clsDrOrder
        Dim drTableRow As clsDrOrder
        Dim aryFilterTerms As New List(Of String)
        Dim dtResult As clsDtOrder
        Dim spParm As SqlParameter

        Try

            ' The result table is made with the default constructor, so it already has the full
            ' Order column set before rows are imported.
            dtResult = New clsDtOrder

            ' Each parameter adds one term, following the same rules and the same type-test order
            ' as the single-row lookup. For example, "@Closed" = False and "@StoreID" = 3 give
            ' "Closed = 'False' AND StoreID = 3".
            For Each spParm In aspParams

                If Not spParm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
                ElseIf TypeOf spParm.Value Is String Then
                    aryFilterTerms.Add(spParm.ParameterName.Substring(1) & " = '" & CStr(spParm.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParm.Value Is Boolean Then
                    aryFilterTerms.Add(spParm.ParameterName.Substring(1) & " = '" & CStr(CBool(spParm.Value)) & "'")
                ElseIf TypeOf spParm.Value Is DateTime Then
                    aryFilterTerms.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParm.ParameterName.Substring(1) & " = #{0}#", spParm.Value))
                ElseIf IsNumeric(spParm.Value) Then
                    aryFilterTerms.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParm.ParameterName.Substring(1) & " = {0}", spParm.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spParm.Value.GetType.ToString & "' on field [" & spParm.ParameterName.Substring(1) & "]")
                End If

            Next

            ' With no parameters, the empty filter selects every row, so the result is a copy of
            ' the whole table.
            arrFilteredTable = CType(dtTable.Select(String.Join(" AND ", aryFilterTerms.ToArray)), clsDrOrder())

            ' ImportRow copies each matching row's values and row state into dtResult. The
            ' caller's table and its rows are left unchanged, and later edits to the result do not
            ' affect the source.
            If Not arrFilteredTable Is Nothing Then
                For Each drTableRow In arrFilteredTable
                    dtResult.ImportRow(drTableRow)
                Next
            End If

        Catch expError As ThreadAbortException
            ' A thread abort is passed on as is, not wrapped.
            Throw

        Catch expError As Exception
            ' Validation errors and Select errors alike are wrapped with the method name and kept
            ' as InnerException.
            Throw New ApplicationException("clsDbOrder.LookupDataTableFromTable: Error filtering data in table ""Order"": " & expError.Message, expError)

        End Try

        ' On success the result is never Nothing. When nothing matches, the caller gets an empty
        ' table with the full schema.
        Return dtResult

    End Function

#End Region
#End Region

#Region " clsDtOrder "

    Partial Friend Class clsDtOrder : Inherits TypedTableBase(Of clsDrOrder)

        ''' <summary>
        ''' These fields cache the table's columns for the typed accessor properties. InitClass sets
        ''' them when it creates the columns, and InitVars sets them by looking up the columns by
        ''' name.
        ''' </summary>
        Private m_dcStoreID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcClosed As DataColumn
        Private m_dcTime As DataColumn
        Private m_dcType As DataColumn
        Private m_dcComment As DataColumn
        Private m_dcCustomerID As DataColumn
        Private m_dcShipToID As DataColumn
        Private m_dcDepositOverride As DataColumn
        Private m_dcDeposit As DataColumn
        Private m_dcTax As DataColumn
        Private m_dcTotal As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcExpirationOrDueDate As DataColumn
        Private m_dcTaxable As DataColumn
        Private m_dcSalesRepID As DataColumn
        Private m_dcReferenceNumber As DataColumn
        Private m_dcShippingChargeOnOrder As DataColumn
        Private m_dcShippingChargeOverride As DataColumn
        Private m_dcShippingServiceID As DataColumn
        Private m_dcShippingTrackingNumber As DataColumn
        Private m_dcShippingNotes As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcReasonCodeID As DataColumn
        Private m_dcExchangeID As DataColumn
        Private m_dcChannelType As DataColumn
        Private m_dcDefaultDiscountReasonCodeID As DataColumn
        Private m_dcDefaultReturnReasonCodeID As DataColumn
        Private m_dcDefaultTaxChangeReasonCodeID As DataColumn

        ''' <summary>
        ''' The schema is built between BeginInit and EndInit so the table is in initialization mode
        ''' while InitClass adds the 29 columns. The table name "Order" is set first.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Order"
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Only table-level settings are copied from the given table, not its columns or rows, and
        ''' InitVars is not called here. The given table must belong to a DataSet, because its
        ''' DataSet is read on the next three lines.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when the source table differs
            ' from its DataSet. A value the source only inherited is therefore not fixed on this
            ' table.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then Me.CaseSensitive = table.CaseSensitive
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then Me.Locale = table.Locale
            If table.Namespace <> table.DataSet.Namespace Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores columns and rows from the serialized data. InitVars then
        ''' points the cached column fields at those restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        ''' <summary>
        ''' Each of these properties returns a cached column field. A field is Nothing if InitVars
        ''' ran on a table with no column of that name.
        ''' </summary>
        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property ClosedColumn() As DataColumn
            Get
                Return m_dcClosed
            End Get
        End Property

        Public ReadOnly Property TimeColumn() As DataColumn
            Get
                Return m_dcTime
            End Get
        End Property

        Public ReadOnly Property TypeColumn() As DataColumn
            Get
                Return m_dcType
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return m_dcComment
            End Get
        End Property

        Public ReadOnly Property CustomerIDColumn() As DataColumn
            Get
                Return m_dcCustomerID
            End Get
        End Property

        Public ReadOnly Property ShipToIDColumn() As DataColumn
            Get
                Return m_dcShipToID
            End Get
        End Property

        Public ReadOnly Property DepositOverrideColumn() As DataColumn
            Get
                Return m_dcDepositOverride
            End Get
        End Property

        Public ReadOnly Property DepositColumn() As DataColumn
            Get
                Return m_dcDeposit
            End Get
        End Property

        Public ReadOnly Property TaxColumn() As DataColumn
            Get
                Return m_dcTax
            End Get
        End Property

        Public ReadOnly Property TotalColumn() As DataColumn
            Get
                Return m_dcTotal
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property ExpirationOrDueDateColumn() As DataColumn
            Get
                Return m_dcExpirationOrDueDate
            End Get
        End Property

        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return m_dcTaxable
            End Get
        End Property

        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return m_dcSalesRepID
            End Get
        End Property

        Public ReadOnly Property ReferenceNumberColumn() As DataColumn
            Get
                Return m_dcReferenceNumber
            End Get
        End Property

        Public ReadOnly Property ShippingChargeOnOrderColumn() As DataColumn
            Get
                Return m_dcShippingChargeOnOrder
            End Get
        End Property

        Public ReadOnly Property ShippingChargeOverrideColumn() As DataColumn
            Get
                Return m_dcShippingChargeOverride
            End Get
        End Property

        Public ReadOnly Property ShippingServiceIDColumn() As DataColumn
            Get
                Return m_dcShippingServiceID
            End Get
        End Property

        Public ReadOnly Property ShippingTrackingNumberColumn() As DataColumn
            Get
                Return m_dcShippingTrackingNumber
            End Get
        End Property

        Public ReadOnly Property ShippingNotesColumn() As DataColumn
            Get
                Return m_dcShippingNotes
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcReasonCodeID
            End Get
        End Property

        Public ReadOnly Property ExchangeIDColumn() As DataColumn
            Get
                Return m_dcExchangeID
            End Get
        End Property

        Public ReadOnly Property ChannelTypeColumn() As DataColumn
            Get
                Return m_dcChannelType
            End Get
        End Property

        Public ReadOnly Property DefaultDiscountReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcDefaultDiscountReasonCodeID
            End Get
        End Property

        Public ReadOnly Property DefaultReturnReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcDefaultReturnReasonCodeID
            End Get
        End Property

        Public ReadOnly Property DefaultTaxChangeReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcDefaultTaxChangeReasonCodeID
            End Get
        End Property

        ''' <summary>
        ''' This is the raw Rows count, so it includes rows marked Deleted that have not yet been
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The row at the given position is cast to the typed row class. An index outside the range
        ''' 0 to Count - 1 raises the collection's own exception.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrOrder
            Get
                Return CType(Me.Rows(index), clsDrOrder)
            End Get
        End Property

        ''' <summary>
        ''' This event is raised from OnRowChanging with the row already typed as clsDrOrder.
        ''' </summary>
        Public Event OrderRowChanging As OrderRowChangeEventHandler

        ''' <summary>
        ''' This event is raised from OnRowChanged after the base RowChanged handlers have run.
        ''' </summary>
        Public Event OrderRowChanged As OrderRowChangeEventHandler

        ''' <summary>
        ''' The row must be one created by this table, for example by NewOrderRow. A row that is
        ''' already in a table is refused by Rows.Add.
        ''' </summary>
        Public Overloads Sub AddOrderRow(ByVal row As clsDrOrder)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddOrderRow( _
                    ByVal StoreID As Integer, _
                    ByVal ID As Integer, _
                    ByVal Closed As Boolean, _
                    ByVal Time As Date, _
                    ByVal Type As Integer, _
                    ByVal Comment As String, _
                    ByVal CustomerID As Integer, _
                    ByVal ShipToID As Integer, _
                    ByVal DepositOverride As Boolean, _
                    ByVal Deposit As Decimal, _
                    ByVal Tax As Decimal, _
                    ByVal Total As Decimal, _
                    ByVal LastUpdated As Date, _
                    ByVal ExpirationOrDueDate As Date, _
                    ByVal Taxable As Boolean, _
                    ByVal SalesRepID As Integer, _
                    ByVal ReferenceNumber As String, _
                    ByVal ShippingChargeOnOrder As Decimal, _
                    ByVal ShippingChargeOverride As Boolean, _
                    ByVal ShippingServiceID As Integer, _
                    ByVal ShippingTrackingNumber As String, _
                    ByVal ShippingNotes As String, _
                    ByVal ReasonCodeID As Integer, _
                    ByVal ExchangeID As Integer, _
                    ByVal ChannelType As Integer, _
                    ByVal DefaultDiscountReasonCodeID As Integer, _
                    ByVal DefaultReturnReasonCodeID As Integer, _
                    ByVal DefaultTaxChangeReasonCodeID As Integer) As clsDrOrder

            ' The row comes from NewRowFromBuilder, so the cast to clsDrOrder holds. The row stays
            ' detached until it is added below.
            Dim rowOrderRow As clsDrOrder = CType(Me.NewRow, clsDrOrder)
            ' The values must follow the column order created in InitClass. The 23rd slot is
            ' Nothing and stands for DBTimeStamp, which has no parameter and is the only column
            ' that allows DBNull.
            Dim columnValuesArray() As Object = New Object() { _
                                                            StoreID, _
                                                            ID, _
                                                            Closed, _
                                                            Time, _
                                                            Type, _
                                                            Comment, _
                                                            CustomerID, _
                                                            ShipToID, _
                                                            DepositOverride, _
                                                            Deposit, _
                                                            Tax, _
                                                            Total, _
                                                            LastUpdated, _
                                                            ExpirationOrDueDate, _
                                                            Taxable, _
                                                            SalesRepID, _
                                                            ReferenceNumber, _
                                                            ShippingChargeOnOrder, _
                                                            ShippingChargeOverride, _
                                                            ShippingServiceID, _
                                                            ShippingTrackingNumber, _
                                                            ShippingNotes, _
                                                            Nothing, _
                                                            ReasonCodeID, _
                                                            ExchangeID, _
                                                            ChannelType, _
                                                            DefaultDiscountReasonCodeID, _
                                                            DefaultReturnReasonCodeID, _
                                                            DefaultTaxChangeReasonCodeID}

            ' Assigning ItemArray checks each value against its column's type. A value that cannot
            ' be converted raises an error here, before the row is added.
            rowOrderRow.ItemArray = columnValuesArray

            ' When the row is added, the AllowDBNull rules are enforced and the OrderRowChanging
            ' and OrderRowChanged events are raised.
            Me.Rows.Add(rowOrderRow)
            Return rowOrderRow
        End Function

        Public Overrides Function Clone() As DataTable
            ' The base Clone copies the schema into an instance obtained from CreateInstance,
            ' which is why the cast to clsDtOrder holds. InitVars then points the clone's cached
            ' fields at the clone's own columns instead of leaving them unset.
            Dim cln As clsDtOrder = CType(MyBase.Clone, clsDtOrder)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            ' The base class uses this when it clones or copies the table, so the new instance is
            ' a clsDtOrder rather than a plain DataTable.
            Return New clsDtOrder()
        End Function

        ''' <summary>
        ''' Each column is looked up by name, and a name that is not found leaves its field as
        ''' Nothing instead of throwing. Names must match those used in InitClass exactly.
        ''' </summary>
        Friend Sub InitVars()
            m_dcStoreID = MyBase.Columns("StoreID")
            m_dcID = MyBase.Columns("ID")
            m_dcClosed = MyBase.Columns("Closed")
            m_dcTime = MyBase.Columns("Time")
            m_dcType = MyBase.Columns("Type")
            m_dcComment = MyBase.Columns("Comment")
            m_dcCustomerID = MyBase.Columns("CustomerID")
            m_dcShipToID = MyBase.Columns("ShipToID")
            m_dcDepositOverride = MyBase.Columns("DepositOverride")
            m_dcDeposit = MyBase.Columns("Deposit")
            m_dcTax = MyBase.Columns("Tax")
            m_dcTotal = MyBase.Columns("Total")
            m_dcLastUpdated = MyBase.Columns("LastUpdated")
            m_dcExpirationOrDueDate = MyBase.Columns("ExpirationOrDueDate")
            m_dcTaxable = MyBase.Columns("Taxable")
            m_dcSalesRepID = MyBase.Columns("SalesRepID")
            m_dcReferenceNumber = MyBase.Columns("ReferenceNumber")
            m_dcShippingChargeOnOrder = MyBase.Columns("ShippingChargeOnOrder")
            m_dcShippingChargeOverride = MyBase.Columns("ShippingChargeOverride")
            m_dcShippingServiceID = MyBase.Columns("ShippingServiceID")
            m_dcShippingTrackingNumber = MyBase.Columns("ShippingTrackingNumber")
            m_dcShippingNotes = MyBase.Columns("ShippingNotes")
            m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            m_dcReasonCodeID = MyBase.Columns("ReasonCodeID")
            m_dcExchangeID = MyBase.Columns("ExchangeID")
            m_dcChannelType = MyBase.Columns("ChannelType")
            m_dcDefaultDiscountReasonCodeID = MyBase.Columns("DefaultDiscountReasonCodeID")
            m_dcDefaultReturnReasonCodeID = MyBase.Columns("DefaultReturnReasonCodeID")
            m_dcDefaultTaxChangeReasonCodeID = MyBase.Columns("DefaultTaxChangeReasonCodeID")
        End Sub

        ''' <summary>
        ''' The order in which columns are added here sets their ItemArray positions, and
        ''' AddOrderRow depends on that order. Every column refuses DBNull except DBTimeStamp.
        ''' </summary>
        Private Sub InitClass()
            m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(m_dcStoreID)
            m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcID.AllowDBNull = False
            MyBase.Columns.Add(m_dcID)
            m_dcClosed = New DataColumn("Closed", GetType(System.Boolean), Nothing, MappingType.Element)
            m_dcClosed.AllowDBNull = False
            MyBase.Columns.Add(m_dcClosed)
            m_dcTime = New DataColumn("Time", GetType(System.DateTime), Nothing, MappingType.Element)
            m_dcTime.AllowDBNull = False
            MyBase.Columns.Add(m_dcTime)
            m_dcType = New DataColumn("Type", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcType.AllowDBNull = False
            MyBase.Columns.Add(m_dcType)
            m_dcComment = New DataColumn("Comment", GetType(System.String), Nothing, MappingType.Element)
            m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(m_dcComment)
            m_dcCustomerID = New DataColumn("CustomerID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcCustomerID.AllowDBNull = False
            MyBase.Columns.Add(m_dcCustomerID)
            m_dcShipToID = New DataColumn("ShipToID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcShipToID.AllowDBNull = False
            MyBase.Columns.Add(m_dcShipToID)
            m_dcDepositOverride = New DataColumn("DepositOverride", GetType(System.Boolean), Nothing, MappingType.Element)
            m_dcDepositOverride.AllowDBNull = False
            MyBase.Columns.Add(m_dcDepositOverride)
            m_dcDeposit = New DataColumn("Deposit", GetType(System.Decimal), Nothing, MappingType.Element)
            m_dcDeposit.AllowDBNull = False
            MyBase.Columns.Add(m_dcDeposit)
            m_dcTax = New DataColumn("Tax", GetType(System.Decimal), Nothing, MappingType.Element)
            m_dcTax.AllowDBNull = False
            MyBase.Columns.Add(m_dcTax)
            m_dcTotal = New DataColumn("Total", GetType(System.Decimal), Nothing, MappingType.Element)
            m_dcTotal.AllowDBNull = False
            MyBase.Columns.Add(m_dcTotal)
            m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, MappingType.Element)
            m_dcLastUpdated.AllowDBNull = False
            MyBase.Columns.Add(m_dcLastUpdated)
            m_dcExpirationOrDueDate = New DataColumn("ExpirationOrDueDate", GetType(System.DateTime), Nothing, MappingType.Element)
            m_dcExpirationOrDueDate.AllowDBNull = False
            MyBase.Columns.Add(m_dcExpirationOrDueDate)
            m_dcTaxable = New DataColumn("Taxable", GetType(System.Boolean), Nothing, MappingType.Element)
            m_dcTaxable.AllowDBNull = False
            MyBase.Columns.Add(m_dcTaxable)
            m_dcSalesRepID = New DataColumn("SalesRepID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcSalesRepID.AllowDBNull = False
            MyBase.Columns.Add(m_dcSalesRepID)
            m_dcReferenceNumber = New DataColumn("ReferenceNumber", GetType(System.String), Nothing, MappingType.Element)
            m_dcReferenceNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcReferenceNumber)
            m_dcShippingChargeOnOrder = New DataColumn("ShippingChargeOnOrder", GetType(System.Decimal), Nothing, MappingType.Element)
            m_dcShippingChargeOnOrder.AllowDBNull = False
            MyBase.Columns.Add(m_dcShippingChargeOnOrder)
            m_dcShippingChargeOverride = New DataColumn("ShippingChargeOverride", GetType(System.Boolean), Nothing, MappingType.Element)
            m_dcShippingChargeOverride.AllowDBNull = False
            MyBase.Columns.Add(m_dcShippingChargeOverride)
            m_dcShippingServiceID = New DataColumn("ShippingServiceID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcShippingServiceID.AllowDBNull = False
            MyBase.Columns.Add(m_dcShippingServiceID)
            m_dcShippingTrackingNumber = New DataColumn("ShippingTrackingNumber", GetType(System.String), Nothing, MappingType.Element)
            m_dcShippingTrackingNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcShippingTrackingNumber)
            m_dcShippingNotes = New DataColumn("ShippingNotes", GetType(System.String), Nothing, MappingType.Element)
            m_dcShippingNotes.AllowDBNull = False
            MyBase.Columns.Add(m_dcShippingNotes)
            ' DBTimeStamp is a byte-array column and allows DBNull. AddOrderRow never supplies a
            ' value for it, so a new row holds DBNull there.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(m_dcDBTimeStamp)
            m_dcReasonCodeID = New DataColumn("ReasonCodeID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcReasonCodeID)
            m_dcExchangeID = New DataColumn("ExchangeID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcExchangeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcExchangeID)
            m_dcChannelType = New DataColumn("ChannelType", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcChannelType.AllowDBNull = False
            MyBase.Columns.Add(m_dcChannelType)
            m_dcDefaultDiscountReasonCodeID = New DataColumn("DefaultDiscountReasonCodeID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcDefaultDiscountReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcDefaultDiscountReasonCodeID)
            m_dcDefaultReturnReasonCodeID = New DataColumn("DefaultReturnReasonCodeID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcDefaultReturnReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcDefaultReturnReasonCodeID)
            m_dcDefaultTaxChangeReasonCodeID = New DataColumn("DefaultTaxChangeReasonCodeID", GetType(System.Int32), Nothing, MappingType.Element)
            m_dcDefaultTaxChangeReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcDefaultTaxChangeReasonCodeID)
        End Sub

        ''' <summary>
        ''' The new row is detached. Every column except DBTimeStamp refuses DBNull and gets no
        ''' default here, so each must be set before the row is added.
        ''' </summary>
        Public Function NewOrderRow() As clsDrOrder
            Return CType(Me.NewRow, clsDrOrder)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' This override makes NewRow create clsDrOrder rows. The casts in Item, NewOrderRow,
            ' AddOrderRow and the two event overrides depend on it.
            Return New clsDrOrder(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Select uses this type to build its result array, which lets the lookup methods cast
            ' that array to clsDrOrder().
            Return GetType(clsDrOrder)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handling runs first, so plain RowChanged handlers run before the typed
            ' OrderRowChanged event. Event arguments are only created when the typed event has
            ' handlers.
            MyBase.OnRowChanged(e)
            If (Not Me.OrderRowChangedEvent Is Nothing) Then
                RaiseEvent OrderRowChanged(Me, New clsDtOrderRowChangeEventArgs(CType(e.Row, clsDrOrder), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            ' The base handling runs first, and the typed OrderRowChanging event follows with the
            ' same action for the row about to change.
            MyBase.OnRowChanging(e)
            If (Not Me.OrderRowChangingEvent Is Nothing) Then
                RaiseEvent OrderRowChanging(Me, New clsDtOrderRowChangeEventArgs(CType(e.Row, clsDrOrder), e.Action))
            End If
        End Sub

    End Class

#End Region

End Class
