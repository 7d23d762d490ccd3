' Defines the typed DataTable for TransactionHold rows: one cached DataColumn field per column,
' typed row access by index, and a positional AddTransactionHoldRow. The parameterless constructor
' builds the schema through InitClass inside BeginInit/EndInit. The serialization constructor and
' Clone rely on InitVars, which looks each column up by name and refills the cached fields. The
' Column properties only return what those fields hold, so they depend on one of these paths
' having run. The lookup helpers create their result tables with the parameterless constructor.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

	Partial Friend Class clsDtTransactionHold
		Inherits System.Data.TypedTableBase(Of clsDrTransactionHold)

		#Region " Constructors "
			''' <summary>
			''' The table name is set first, then InitClass runs between BeginInit and EndInit, so
			''' the table treats the whole schema setup as a single initialization.
			''' </summary>
			Public Sub New()
				Me.TableName = "TransactionHold"
				Me.BeginInit()
				Me.InitClass()
				Me.EndInit()
			End Sub

			''' <summary>
			''' Copies only table-level settings from another table; it copies no columns or rows
			''' and calls neither InitClass nor InitVars, so every cached column field stays Nothing
			''' here. CaseSensitive, Locale and Namespace are taken only when they differ from the
			''' source table's DataSet; otherwise this table keeps its own values. table.DataSet
			''' must not be Nothing, or these comparisons throw NullReferenceException.
			''' </summary>
			Friend Sub New(ByVal table As DataTable)
				Me.TableName = table.TableName
				If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
					Me.CaseSensitive = table.CaseSensitive
				End If
				' Locales are compared by their ToString names, so two separate CultureInfo
				' objects that are both en-US count as equal and nothing is copied.
				If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
					Me.Locale = table.Locale
				End If
				If (table.Namespace <> table.DataSet.Namespace) Then
					Me.Namespace = table.Namespace
				End If
				Me.Prefix = table.Prefix
				Me.MinimumCapacity = table.MinimumCapacity
			End Sub

			''' <summary>
			''' Used on deserialization: the base constructor restores columns and rows from info.
			''' InitVars then binds the private fields to those columns by name, because nothing
			''' else in this constructor sets them.
			''' </summary>
			Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
				MyBase.New(info, context)
				Me.InitVars()
			End Sub
		#End Region

		#Region " Column Members "
			''' <summary>
			''' Cached column references, one per column, filled by name in InitVars; the trailing
			''' comments give each column's database type and size.
			''' </summary>
			Private m_dcID As DataColumn				' ID                   : numerical(Int32,10)
			Private m_dcStoreID As DataColumn				' StoreID              : numerical(Int32,10)
			Private m_dcTransactionType As DataColumn				' TransactionType      : numerical(Int16,5)
			Private m_dcHoldComment As DataColumn				' HoldComment          : string(255)
			Private m_dcRecallID As DataColumn				' RecallID             : numerical(Int32,10)
			Private m_dcComment As DataColumn				' Comment              : string(255)
			Private m_dcPriceLevel As DataColumn				' PriceLevel           : numerical(Int16,5)
			Private m_dcDiscountMethod As DataColumn				' DiscountMethod       : numerical(Int16,5)
			Private m_dcDiscountPercent As DataColumn				' DiscountPercent      : numerical(Double)
			Private m_dcTaxable As DataColumn				' Taxable              : boolean
			Private m_dcCustomerID As DataColumn				' CustomerID           : numerical(Int32,10)
			Private m_dcDeltaDeposit As DataColumn				' DeltaDeposit         : numerical(Decimal,(19,4))
			Private m_dcDepositOverride As DataColumn				' DepositOverride      : boolean
			Private m_dcDepositPrevious As DataColumn				' DepositPrevious      : numerical(Decimal,(19,4))
			Private m_dcPaymentsPrevious As DataColumn				' PaymentsPrevious     : numerical(Decimal,(19,4))
			Private m_dcTaxPrevious As DataColumn				' TaxPrevious          : numerical(Decimal,(19,4))
			Private m_dcSalesRepID As DataColumn				' SalesRepID           : numerical(Int32,10)
			Private m_dcShipToID As DataColumn				' ShipToID             : numerical(Int32,10)
			Private m_dcTransactionTime As DataColumn				' TransactionTime      : dateTime
			Private m_dcExpirationOrDueDate As DataColumn				' ExpirationOrDueDate  : dateTime
			Private m_dcReturnMode As DataColumn				' ReturnMode           : boolean
			Private m_dcReferenceNumber As DataColumn				' ReferenceNumber      : string(255)
			Private m_dcShippingChargePurchased As DataColumn				' ShippingChargePurchased: numerical(Decimal,(19,4))
			Private m_dcShippingChargeOverride As DataColumn				' ShippingChargeOverride: boolean
			Private m_dcShippingServiceID As DataColumn				' ShippingServiceID    : numerical(Int32,10)
			Private m_dcShippingTrackingNumber As DataColumn				' ShippingTrackingNumber: string(255)
			Private m_dcShippingNotes As DataColumn				' ShippingNotes        : string(255)
			''' <summary>
			''' DBTimeStamp is the only column here with no parameter in AddTransactionHoldRow; that
			''' method puts Nothing in its slot.
			''' </summary>
			Private m_dcDBTimeStamp As DataColumn				' DBTimeStamp          : binary
			Private m_dcReasonCodeID As DataColumn				' ReasonCodeID         : numerical(Int32,10)
			Private m_dcExchangeID As DataColumn				' ExchangeID           : numerical(Int32,10)
			Private m_dcChannelType As DataColumn				' ChannelType          : numerical(Int32,10)
			Private m_dcDefaultDiscountReasonCodeID As DataColumn				' DefaultDiscountReasonCodeID: numerical(Int32,10)
			Private m_dcDefaultReturnReasonCodeID As DataColumn				' DefaultReturnReasonCodeID: numerical(Int32,10)
			Private m_dcDefaultTaxChangeReasonCodeID As DataColumn				' DefaultTaxChangeReasonCodeID: numerical(Int32,10)
			Private m_dcBatchNumber As DataColumn				' BatchNumber          : numerical(Int32,10)
		#End Region

		#Region " Column properties "
			''' <summary>
			''' Each Column property returns its cached field with no lookup; on a table made by
			''' New(DataTable), it returns Nothing until InitVars has run.
			''' </summary>
			Public ReadOnly Property IDColumn() As DataColumn
				Get
					Return Me.m_dcID
				End Get
			End Property

			Public ReadOnly Property StoreIDColumn() As DataColumn
				Get
					Return Me.m_dcStoreID
				End Get
			End Property

			Public ReadOnly Property TransactionTypeColumn() As DataColumn
				Get
					Return Me.m_dcTransactionType
				End Get
			End Property

			Public ReadOnly Property HoldCommentColumn() As DataColumn
				Get
					Return Me.m_dcHoldComment
				End Get
			End Property

			Public ReadOnly Property RecallIDColumn() As DataColumn
				Get
					Return Me.m_dcRecallID
				End Get
			End Property

			Public ReadOnly Property CommentColumn() As DataColumn
				Get
					Return Me.m_dcComment
				End Get
			End Property

			Public ReadOnly Property PriceLevelColumn() As DataColumn
				Get
					Return Me.m_dcPriceLevel
				End Get
			End Property

			Public ReadOnly Property DiscountMethodColumn() As DataColumn
				Get
					Return Me.m_dcDiscountMethod
				End Get
			End Property

			Public ReadOnly Property DiscountPercentColumn() As DataColumn
				Get
					Return Me.m_dcDiscountPercent
				End Get
			End Property

			Public ReadOnly Property TaxableColumn() As DataColumn
				Get
					Return Me.m_dcTaxable
				End Get
			End Property

			Public ReadOnly Property CustomerIDColumn() As DataColumn
				Get
					Return Me.m_dcCustomerID
				End Get
			End Property

			Public ReadOnly Property DeltaDepositColumn() As DataColumn
				Get
					Return Me.m_dcDeltaDeposit
				End Get
			End Property

			Public ReadOnly Property DepositOverrideColumn() As DataColumn
				Get
					Return Me.m_dcDepositOverride
				End Get
			End Property

			Public ReadOnly Property DepositPreviousColumn() As DataColumn
				Get
					Return Me.m_dcDepositPrevious
				End Get
			End Property

			Public ReadOnly Property PaymentsPreviousColumn() As DataColumn
				Get
					Return Me.m_dcPaymentsPrevious
				End Get
			End Property

			Public ReadOnly Property TaxPreviousColumn() As DataColumn
				Get
					Return Me.m_dcTaxPrevious
				End Get
			End Property

			Public ReadOnly Property SalesRepIDColumn() As DataColumn
				Get
					Return Me.m_dcSalesRepID
				End Get
			End Property

			Public ReadOnly Property ShipToIDColumn() As DataColumn
				Get
					Return Me.m_dcShipToID
				End Get
			End Property

			Public ReadOnly Property TransactionTimeColumn() As DataColumn
				Get
					Return Me.m_dcTransactionTime
				End Get
			End Property

			Public ReadOnly Property ExpirationOrDueDateColumn() As DataColumn
				Get
					Return Me.m_dcExpirationOrDueDate
				End Get
			End Property

			Public ReadOnly Property ReturnModeColumn() As DataColumn
				Get
					Return Me.m_dcReturnMode
				End Get
			End Property

			Public ReadOnly Property ReferenceNumberColumn() As DataColumn
				Get
					Return Me.m_dcReferenceNumber
				End Get
			End Property

			Public ReadOnly Property ShippingChargePurchasedColumn() As DataColumn
				Get
					Return Me.m_dcShippingChargePurchased
				End Get
			End Property

			Public ReadOnly Property ShippingChargeOverrideColumn() As DataColumn
				Get
					Return Me.m_dcShippingChargeOverride
				End Get
			End Property

			Public ReadOnly Property ShippingServiceIDColumn() As DataColumn
				Get
					Return Me.m_dcShippingServiceID
				End Get
			End Property

			Public ReadOnly Property ShippingTrackingNumberColumn() As DataColumn
				Get
					Return Me.m_dcShippingTrackingNumber
				End Get
			End Property

			Public ReadOnly Property ShippingNotesColumn() As DataColumn
				Get
					Return Me.m_dcShippingNotes
				End Get
			End Property

			Public ReadOnly Property DBTimeStampColumn() As DataColumn
				Get
					Return Me.m_dcDBTimeStamp
				End Get
			End Property

			Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
				Get
					Return Me.m_dcReasonCodeID
				End Get
			End Property

			Public ReadOnly Property ExchangeIDColumn() As DataColumn
				Get
					Return Me.m_dcExchangeID
				End Get
			End Property

			Public ReadOnly Property ChannelTypeColumn() As DataColumn
				Get
					Return Me.m_dcChannelType
				End Get
			End Property

			Public ReadOnly Property DefaultDiscountReasonCodeIDColumn() As DataColumn
				Get
					Return Me.m_dcDefaultDiscountReasonCodeID
				End Get
			End Property

			Public ReadOnly Property DefaultReturnReasonCodeIDColumn() As DataColumn
				Get
					Return Me.m_dcDefaultReturnReasonCodeID
				End Get
			End Property

			Public ReadOnly Property DefaultTaxChangeReasonCodeIDColumn() As DataColumn
				Get
					Return Me.m_dcDefaultTaxChangeReasonCodeID
				End Get
			End Property

			Public ReadOnly Property BatchNumberColumn() As DataColumn
				Get
					Return Me.m_dcBatchNumber
				End Get
			End Property
		#End Region

		#Region " Iteration and Indexing "
			''' <summary>
			''' Rows.Count includes rows marked Deleted until AcceptChanges removes them, so this
			''' can be larger than the number of live rows.
			''' </summary>
			Public ReadOnly Property Count() As Integer
				Get
					Return Me.Rows.Count
				End Get
			End Property

			''' <summary>
			''' The index is zero-based into Rows, and an out-of-range index fails in the Rows
			''' collection. The cast assumes each row was created by this table's NewRow.
			''' </summary>
			Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrTransactionHold
				Get
					Return CType(Me.Rows(index),clsDrTransactionHold)
				End Get
			End Property
		#End Region

		#Region " Events "
			Public Event TransactionHoldRowChanging As TransactionHoldRowChangeEventHandler

			Public Event TransactionHoldRowChanged As TransactionHoldRowChangeEventHandler

			Public Event TransactionHoldRowDeleting As TransactionHoldRowChangeEventHandler

			Public Event TransactionHoldRowDeleted As TransactionHoldRowChangeEventHandler
		#End Region

		#Region " AddRow "
			''' <summary>
			''' Rows.Add throws if the row belongs to another table or is already in this one, so
			''' pass a row obtained from this table's NewRow.
			''' </summary>
			Public Overloads Sub AddTransactionHoldRow(ByVal row As clsDrTransactionHold)
				Me.Rows.Add(row)
			End Sub

			''' <summary>
			''' Creates, fills and adds a row in one call. Values are assigned by position through
			''' ItemArray, so this parameter list and the array below must follow the table's column
			''' order.
			''' </summary>
			Public Overloads Function AddTransactionHoldRow(ByVal ID As Integer, ByVal StoreID As Integer, _
										ByVal TransactionType As Int16, ByVal HoldComment As String, _
										ByVal RecallID As Integer, ByVal Comment As String, _
										ByVal PriceLevel As Int16, ByVal DiscountMethod As Int16, _
										ByVal DiscountPercent As Double, ByVal Taxable As Boolean, _
										ByVal CustomerID As Integer, ByVal DeltaDeposit As Decimal, _
										ByVal DepositOverride As Boolean, ByVal DepositPrevious As Decimal, _
										ByVal PaymentsPrevious As Decimal, ByVal TaxPrevious As Decimal, _
										ByVal SalesRepID As Integer, ByVal ShipToID As Integer, _
										ByVal TransactionTime As DateTime, ByVal ExpirationOrDueDate As DateTime, _
										ByVal ReturnMode As Boolean, ByVal ReferenceNumber As String, _
										ByVal ShippingChargePurchased As Decimal, ByVal ShippingChargeOverride As Boolean, _
										ByVal ShippingServiceID As Integer, ByVal ShippingTrackingNumber As String, _
										ByVal ShippingNotes As String, ByVal ReasonCodeID As Integer, _
										ByVal ExchangeID As Integer, ByVal ChannelType As Integer, _
										ByVal DefaultDiscountReasonCodeID As Integer, ByVal DefaultReturnReasonCodeID As Integer, _
										ByVal DefaultTaxChangeReasonCodeID As Integer, ByVal BatchNumber As Integer) As clsDrTransactionHold
				Dim rowTransactionHold As clsDrTransactionHold = CType(Me.NewRow,clsDrTransactionHold)
				' The array has 35 entries, matching the 35 column fields above. The 28th entry is
				' Nothing, in the DBTimeStamp position, and ItemArray uses the column's default
				' value for a Nothing entry. Adding or reordering a column without updating this
				' array shifts every later value into the wrong column.
				Dim columnValuesArray() As Object = New Object() {ID, StoreID, TransactionType, HoldComment, _
										RecallID, Comment, PriceLevel, DiscountMethod, _
										DiscountPercent, Taxable, CustomerID, DeltaDeposit, _
										DepositOverride, DepositPrevious, PaymentsPrevious, TaxPrevious, _
										SalesRepID, ShipToID, TransactionTime, ExpirationOrDueDate, _
										ReturnMode, ReferenceNumber, ShippingChargePurchased, ShippingChargeOverride, _
										ShippingServiceID, ShippingTrackingNumber, ShippingNotes, Nothing, ReasonCodeID, _
										ExchangeID, ChannelType, DefaultDiscountReasonCodeID, DefaultReturnReasonCodeID, _
										DefaultTaxChangeReasonCodeID, BatchNumber}
				' Setting ItemArray throws if a value cannot be converted to its column's type;
				' the row has not been added to the table at that point.
				rowTransactionHold.ItemArray = columnValuesArray
				' The row is added before it is returned, so the caller receives a row that is
				' already in Rows and in the Added state.
				Me.Rows.Add(rowTransactionHold)
				Return rowTransactionHold
			End Function
		#End Region

		#Region " Clone "
			#Region " Public Clone() "
				''' <summary>
				''' MyBase.Clone copies the schema, without rows, into a new instance obtained from
				''' CreateInstance. InitVars then points the clone's cached fields at the clone's
				''' own columns, so its Column properties return those columns.
				''' </summary>
				Public Overrides Function Clone() As DataTable
					Dim dtClone As clsDtTransactionHold = CType(MyBase.Clone(),clsDtTransactionHold)
					dtClone.InitVars
					Return dtClone
				End Function
			#End Region

			#Region " Protected Clone() "
				''' <summary>
				''' DataTable calls CreateInstance whenever it needs a new table of the same type,
				''' as in Clone, which is why the CType in Clone succeeds.
				''' </summary>
				Protected Overrides Function CreateInstance() As DataTable
					Return New clsDtTransactionHold()
				End Function
			#End Region

		#End Region

		#Region " InitVars() "
			''' <summary>
			''' Looks up each column by name in Columns. The string indexer returns Nothing for an
			''' unknown name, so a missing or renamed column leaves its field Nothing instead of
			''' throwing here. Call this again whenever the column set is rebuilt, as the
			''' serialization constructor and Clone do.
			''' </summary>
			Friend Sub InitVars()
				Me.m_dcID = Me.Columns("ID")
				Me.m_dcStoreID = Me.Columns("StoreID")
				Me.m_dcTransactionType = Me.Columns("TransactionType")
				Me.m_dcHoldComment = Me.Columns("HoldComment")
				Me.m_dcRecallID = Me.Columns("RecallID")
				Me.m_dcComment = Me.Columns("Comment")
				Me.m_dcPriceLevel = Me.Columns("PriceLevel")
				Me.m_dcDiscountMethod = Me.Columns("DiscountMethod")
				Me.m_dcDiscountPercent = Me.Columns("DiscountPercent")
				Me.m_dcTaxable = Me.Columns("Taxable")
				Me.m_dcCustomerID = Me.Columns("CustomerID")
				Me.m_dcDeltaDeposit = Me.Columns("DeltaDeposit")
				Me.m_dcDepositOverride = Me.Columns("DepositOverride")
				Me.m_dcDepositPrevious = Me.Columns("DepositPrevious")
				Me.m_dcPaymentsPrevious = Me.Columns("PaymentsPrevious")
				Me.m_dcTaxPrevious = Me.Columns("TaxPrevious")
				Me.m_dcSalesRepID = Me.Columns("SalesRepID")
				Me.m_dcShipToID = Me.Columns("ShipToID")
				Me.m_dcTransactionTime = Me.Columns("TransactionTime")
				Me.m_dcExpirationOrDueDate = Me.Columns("ExpirationOrDueDate")
				Me.m_dcReturnMode = Me.Columns("ReturnMode")
				Me.m_dcReferenceNumber = Me.Columns("ReferenceNumber")
				Me.m_dcShippingChargePurchased = Me.Columns("ShippingChargePurchased")
				Me.m_dcShippingChargeOverride = Me.Columns("ShippingChargeOverride")
				Me.m_dcShippingServiceID = Me.Columns("ShippingServiceID")
				Me.m_dcShippingTrackingNumber = Me.Columns("ShippingTrackingNumber")
				Me.m_dcShippingNotes = Me.Columns("ShippingNotes")
				Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
				Me.m_dcReasonCodeID = Me.Columns("ReasonCodeID")
				Me.m_dcExchangeID = Me.Columns("ExchangeID")
				Me.m_dcChannelType = Me.Columns("ChannelType")
				Me.m_dcDefaultDiscountReasonCodeID = Me.Columns("DefaultDiscountReasonCodeID")
				Me.m_dcDefaultReturnReasonCodeID = Me.Columns("DefaultReturnReasonCodeID")
				Me.m_dcDefaultTaxChangeReasonCodeID = Me.Columns("DefaultTaxChangeReasonCodeID")
				Me.m_dcBatchNumber = Me.Columns("BatchNumber")
			End Sub
		#End Region

	End Class

End Class
