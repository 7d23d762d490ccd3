' Defines a typed table, its typed row and an event-args type for row changes. InitClass builds a
' fixed schema in which every column but DBTimeStamp rejects DBNull, and it is the only code here
' that adds columns. Rows come into being only through the table. NewTransactionHoldRow calls the
' base NewRow, which calls NewRowFromBuilder, so every row is a clsDrTransactionHold that caches
' its owning table in its constructor. Each row property writes through the DataRow indexer. On an
' attached row, that reaches the table's OnRowChanging and OnRowChanged overrides, which let the
' base raise the untyped events first and then raise the typed ones with a
' clsDtTransactionHoldRowChangeEventArgs.
Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Designer Generated Code"

	Partial Friend Class clsDtTransactionHold
		Inherits Global.System.Data.TypedTableBase(Of clsDrTransactionHold)

		''' <summary>
		''' Adds the columns in a fixed order, so each column's ordinal and its slot in a row's
		''' ItemArray follow this sequence; inserting a column in the middle shifts the ordinal of
		''' every later one. The first constructor argument is the name the column is found by in
		''' Columns.
		''' </summary>
		Private Sub InitClass()
			' None of these columns gets a DefaultValue, so a new row holds DBNull in each until
			' it is assigned. Because AllowDBNull is False on all of them except DBTimeStamp,
			' Rows.Add raises NoNullAllowedException unless the caller has set every one of them
			' first.
			m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcID.AllowDBNull = False
			Columns.Add(m_dcID)
			m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcStoreID.AllowDBNull = False
			Columns.Add(m_dcStoreID)
			' TransactionType, PriceLevel and DiscountMethod are Short columns, and the row
			' getters cast back to Short, so a column's DataType and its property type must be
			' changed together or the getter's CType will convert or fail.
			m_dcTransactionType = New Global.System.Data.DataColumn("TransactionType", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
			m_dcTransactionType.AllowDBNull = False
			Columns.Add(m_dcTransactionType)
			m_dcHoldComment = New Global.System.Data.DataColumn("HoldComment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			m_dcHoldComment.AllowDBNull = False
			Columns.Add(m_dcHoldComment)
			m_dcRecallID = New Global.System.Data.DataColumn("RecallID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcRecallID.AllowDBNull = False
			Columns.Add(m_dcRecallID)
			m_dcComment = New Global.System.Data.DataColumn("Comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			m_dcComment.AllowDBNull = False
			Columns.Add(m_dcComment)
			m_dcPriceLevel = New Global.System.Data.DataColumn("PriceLevel", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
			m_dcPriceLevel.AllowDBNull = False
			Columns.Add(m_dcPriceLevel)
			m_dcDiscountMethod = New Global.System.Data.DataColumn("DiscountMethod", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
			m_dcDiscountMethod.AllowDBNull = False
			Columns.Add(m_dcDiscountMethod)
			' This is the only Double column, while the amount columns further down are Decimal;
			' the row properties read each one back with the matching CType.
			m_dcDiscountPercent = New Global.System.Data.DataColumn("DiscountPercent", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
			m_dcDiscountPercent.AllowDBNull = False
			Columns.Add(m_dcDiscountPercent)
			m_dcTaxable = New Global.System.Data.DataColumn("Taxable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
			m_dcTaxable.AllowDBNull = False
			Columns.Add(m_dcTaxable)
			m_dcCustomerID = New Global.System.Data.DataColumn("CustomerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcCustomerID.AllowDBNull = False
			Columns.Add(m_dcCustomerID)
			m_dcDeltaDeposit = New Global.System.Data.DataColumn("DeltaDeposit", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
			m_dcDeltaDeposit.AllowDBNull = False
			Columns.Add(m_dcDeltaDeposit)
			m_dcDepositOverride = New Global.System.Data.DataColumn("DepositOverride", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
			m_dcDepositOverride.AllowDBNull = False
			Columns.Add(m_dcDepositOverride)
			m_dcDepositPrevious = New Global.System.Data.DataColumn("DepositPrevious", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
			m_dcDepositPrevious.AllowDBNull = False
			Columns.Add(m_dcDepositPrevious)
			m_dcPaymentsPrevious = New Global.System.Data.DataColumn("PaymentsPrevious", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
			m_dcPaymentsPrevious.AllowDBNull = False
			Columns.Add(m_dcPaymentsPrevious)
			m_dcTaxPrevious = New Global.System.Data.DataColumn("TaxPrevious", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
			m_dcTaxPrevious.AllowDBNull = False
			Columns.Add(m_dcTaxPrevious)
			m_dcSalesRepID = New Global.System.Data.DataColumn("SalesRepID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcSalesRepID.AllowDBNull = False
			Columns.Add(m_dcSalesRepID)
			m_dcShipToID = New Global.System.Data.DataColumn("ShipToID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcShipToID.AllowDBNull = False
			Columns.Add(m_dcShipToID)
			m_dcTransactionTime = New Global.System.Data.DataColumn("TransactionTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			m_dcTransactionTime.AllowDBNull = False
			Columns.Add(m_dcTransactionTime)
			m_dcExpirationOrDueDate = New Global.System.Data.DataColumn("ExpirationOrDueDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
			m_dcExpirationOrDueDate.AllowDBNull = False
			Columns.Add(m_dcExpirationOrDueDate)
			m_dcReturnMode = New Global.System.Data.DataColumn("ReturnMode", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
			m_dcReturnMode.AllowDBNull = False
			Columns.Add(m_dcReturnMode)
			m_dcReferenceNumber = New Global.System.Data.DataColumn("ReferenceNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			m_dcReferenceNumber.AllowDBNull = False
			Columns.Add(m_dcReferenceNumber)
			m_dcShippingChargePurchased = New Global.System.Data.DataColumn("ShippingChargePurchased", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
			m_dcShippingChargePurchased.AllowDBNull = False
			Columns.Add(m_dcShippingChargePurchased)
			m_dcShippingChargeOverride = New Global.System.Data.DataColumn("ShippingChargeOverride", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
			m_dcShippingChargeOverride.AllowDBNull = False
			Columns.Add(m_dcShippingChargeOverride)
			m_dcShippingServiceID = New Global.System.Data.DataColumn("ShippingServiceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcShippingServiceID.AllowDBNull = False
			Columns.Add(m_dcShippingServiceID)
			m_dcShippingTrackingNumber = New Global.System.Data.DataColumn("ShippingTrackingNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			m_dcShippingTrackingNumber.AllowDBNull = False
			Columns.Add(m_dcShippingTrackingNumber)
			m_dcShippingNotes = New Global.System.Data.DataColumn("ShippingNotes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			m_dcShippingNotes.AllowDBNull = False
			Columns.Add(m_dcShippingNotes)
            ' DBTimeStamp is the one column allowed to hold DBNull. That is why the row class
            ' pairs its property with IsDBTimeStampNull and SetDBTimeStampNull and wraps its
            ' getter in a Try.
            m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
			m_dcDBTimeStamp.AllowDBNull = True
			Columns.Add(m_dcDBTimeStamp)
			m_dcReasonCodeID = New Global.System.Data.DataColumn("ReasonCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcReasonCodeID.AllowDBNull = False
			Columns.Add(m_dcReasonCodeID)
			m_dcExchangeID = New Global.System.Data.DataColumn("ExchangeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcExchangeID.AllowDBNull = False
			Columns.Add(m_dcExchangeID)
			m_dcChannelType = New Global.System.Data.DataColumn("ChannelType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcChannelType.AllowDBNull = False
			Columns.Add(m_dcChannelType)
			m_dcDefaultDiscountReasonCodeID = New Global.System.Data.DataColumn("DefaultDiscountReasonCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcDefaultDiscountReasonCodeID.AllowDBNull = False
			Columns.Add(m_dcDefaultDiscountReasonCodeID)
			m_dcDefaultReturnReasonCodeID = New Global.System.Data.DataColumn("DefaultReturnReasonCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcDefaultReturnReasonCodeID.AllowDBNull = False
			Columns.Add(m_dcDefaultReturnReasonCodeID)
			m_dcDefaultTaxChangeReasonCodeID = New Global.System.Data.DataColumn("DefaultTaxChangeReasonCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcDefaultTaxChangeReasonCodeID.AllowDBNull = False
			Columns.Add(m_dcDefaultTaxChangeReasonCodeID)
			' BatchNumber is added last, so it has the highest ordinal, 34, among the 35 columns
			' built here.
			m_dcBatchNumber = New Global.System.Data.DataColumn("BatchNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			m_dcBatchNumber.AllowDBNull = False
			Columns.Add(m_dcBatchNumber)
		End Sub

		''' <summary>
		''' The base NewRow builds the row through NewRowFromBuilder below, so this CType cannot
		''' fail. The row is detached: it has this table's columns but is not in Rows, and its
		''' non-nullable columns hold DBNull, so reading its typed properties before assigning them
		''' throws InvalidCastException.
		''' </summary>
		Public Function NewTransactionHoldRow() As clsDrTransactionHold
            Return CType(NewRow(), clsDrTransactionHold)
		End Function

		''' <summary>
		''' DataTable calls this for every row it creates. That is what lets every CType to
		''' clsDrTransactionHold in this file, including those in the event overrides, succeed.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrTransactionHold(builder)
		End Function

		''' <summary>
		''' Tells the base table the row class, which it uses when it allocates arrays of rows, so
		''' such arrays can be treated as arrays of clsDrTransactionHold.
		''' </summary>
		Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrTransactionHold)
		End Function

		''' <summary>
		''' The base call comes first, so handlers of the untyped RowChanged event run before those
		''' of TransactionHoldRowChanged. The Action passed on is the same one, for example Add
		''' after Rows.Add or Change after a property setter on an attached row.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
            RaiseEvent TransactionHoldRowChanged(Me, New clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDrTransactionHold), e.Action))
		End Sub

		''' <summary>
		''' Runs before a change is committed. As with the untyped RowChanging event, an exception
		''' thrown by a handler propagates out of the assignment or Add that caused it.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
            RaiseEvent TransactionHoldRowChanging(Me, New clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDrTransactionHold), e.Action))
		End Sub

		''' <summary>
		''' By the time this runs, the row's current values are gone. A handler that reads typed
		''' properties of e.Row here gets DeletedRowInaccessibleException from the indexer.
		''' </summary>
		Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
            RaiseEvent TransactionHoldRowDeleted(Me, New clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDrTransactionHold), e.Action))
		End Sub

		''' <summary>
		''' Runs before the delete takes effect, so the row's typed properties are still readable in
		''' handlers of this event.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
            RaiseEvent TransactionHoldRowDeleting(Me, New clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDrTransactionHold), e.Action))
		End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection rather than leaving it marked Deleted,
        ''' so nothing about it remains for later change tracking. Calling the row's Delete instead
        ''' keeps a Deleted row in the table.
        ''' </summary>
        Public Sub RemoveTransactionHoldRow(ByVal row As clsDrTransactionHold)
			Rows.Remove(row)
		End Sub

        ''' <summary>
        ''' Matches the arguments the four overrides above pass to RaiseEvent: the table as sender
        ''' and a typed event-args object carrying the row and its action.
        ''' </summary>
        Public Delegate Sub TransactionHoldRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTransactionHoldRowChangeEventArgs)

	End Class


    ''' <summary>
    ''' Each property is a typed view over one column of the owning table. It reads with CType over
    ''' the DataRow indexer and writes through the same indexer, and the row holds no values of its
    ''' own beyond the base DataRow.
    ''' </summary>
    Friend Class clsDrTransactionHold
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The owning table is cached once here so every property can reach its column objects
        ''' without casting Me.Table on each access.
        ''' </summary>
        Private m_dtTransactionHold As clsDtTransactionHold

        ''' <summary>
        ''' Rows are built by the table through NewRowFromBuilder with its DataRowBuilder. The base
        ''' constructor sets Table, so the cast that follows yields the table that created this row.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            m_dtTransactionHold = CType(Me.Table, clsDtTransactionHold)
        End Sub

        Public Property ID() As Integer
            Get
                ' This reads the current version. On a detached row still holding DBNull the CType
                ' throws InvalidCastException, and on a Deleted row the indexer throws before the
                ' cast is reached.
                Return CType(Me(m_dtTransactionHold.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                ' On a row in the table, this assignment goes through the table's OnRowChanging
                ' and OnRowChanged overrides, so both typed events fire with Action Change.
                Me(m_dtTransactionHold.IDColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.StoreIDColumn) = Value
            End Set
        End Property

        Public Property TransactionType() As Short
            Get
                Return CType(Me(m_dtTransactionHold.TransactionTypeColumn), Short)
            End Get
            Set(ByVal Value As Short)
                Me(m_dtTransactionHold.TransactionTypeColumn) = Value
            End Set
        End Property

        Public Property HoldComment() As String
            Get
                ' The column rejects DBNull, so a row that is in the table always yields a String
                ' here; an empty string is a valid stored value, but an unset column is not.
                Return CType(Me(m_dtTransactionHold.HoldCommentColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHold.HoldCommentColumn) = Value
            End Set
        End Property

        Public Property RecallID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.RecallIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.RecallIDColumn) = Value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(m_dtTransactionHold.CommentColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHold.CommentColumn) = Value
            End Set
        End Property

        Public Property PriceLevel() As Short
            Get
                Return CType(Me(m_dtTransactionHold.PriceLevelColumn), Short)
            End Get
            Set(ByVal Value As Short)
                Me(m_dtTransactionHold.PriceLevelColumn) = Value
            End Set
        End Property

        Public Property DiscountMethod() As Short
            Get
                Return CType(Me(m_dtTransactionHold.DiscountMethodColumn), Short)
            End Get
            Set(ByVal Value As Short)
                Me(m_dtTransactionHold.DiscountMethodColumn) = Value
            End Set
        End Property

        Public Property DiscountPercent() As Double
            Get
                ' The value is stored as Double, so a figure such as 0.1 carries binary
                ' floating-point rounding, unlike the Decimal amounts elsewhere in this row.
                Return CType(Me(m_dtTransactionHold.DiscountPercentColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(m_dtTransactionHold.DiscountPercentColumn) = Value
            End Set
        End Property

        Public Property Taxable() As Boolean
            Get
                Return CType(Me(m_dtTransactionHold.TaxableColumn), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTransactionHold.TaxableColumn) = Value
            End Set
        End Property

        Public Property CustomerID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.CustomerIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.CustomerIDColumn) = Value
            End Set
        End Property

        Public Property DeltaDeposit() As Decimal
            Get
                ' DeltaDeposit and the other Decimal amounts keep exact decimal digits, so 0.10
                ' plus 0.20 read back from two such columns sums to exactly 0.30.
                Return CType(Me(m_dtTransactionHold.DeltaDepositColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTransactionHold.DeltaDepositColumn) = Value
            End Set
        End Property

        Public Property DepositOverride() As Boolean
            Get
                Return CType(Me(m_dtTransactionHold.DepositOverrideColumn), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTransactionHold.DepositOverrideColumn) = Value
            End Set
        End Property

        Public Property DepositPrevious() As Decimal
            Get
                Return CType(Me(m_dtTransactionHold.DepositPreviousColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTransactionHold.DepositPreviousColumn) = Value
            End Set
        End Property

        Public Property PaymentsPrevious() As Decimal
            Get
                Return CType(Me(m_dtTransactionHold.PaymentsPreviousColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTransactionHold.PaymentsPreviousColumn) = Value
            End Set
        End Property

        Public Property TaxPrevious() As Decimal
            Get
                Return CType(Me(m_dtTransactionHold.TaxPreviousColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTransactionHold.TaxPreviousColumn) = Value
            End Set
        End Property

        Public Property SalesRepID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.SalesRepIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.SalesRepIDColumn) = Value
            End Set
        End Property

        Public Property ShipToID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.ShipToIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.ShipToIDColumn) = Value
            End Set
        End Property

        Public Property TransactionTime() As Date
            Get
                ' TransactionTime and ExpirationOrDueDate are both non-nullable Date columns, so a
                ' row cannot be added to the table without both being set.
                Return CType(Me(m_dtTransactionHold.TransactionTimeColumn), Date)
            End Get
            Set(ByVal Value As Date)
                Me(m_dtTransactionHold.TransactionTimeColumn) = Value
            End Set
        End Property

        Public Property ExpirationOrDueDate() As Date
            Get
                Return CType(Me(m_dtTransactionHold.ExpirationOrDueDateColumn), Date)
            End Get
            Set(ByVal Value As Date)
                Me(m_dtTransactionHold.ExpirationOrDueDateColumn) = Value
            End Set
        End Property

        Public Property ReturnMode() As Boolean
            Get
                Return CType(Me(m_dtTransactionHold.ReturnModeColumn), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTransactionHold.ReturnModeColumn) = Value
            End Set
        End Property

        Public Property ReferenceNumber() As String
            Get
                Return CType(Me(m_dtTransactionHold.ReferenceNumberColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHold.ReferenceNumberColumn) = Value
            End Set
        End Property

        Public Property ShippingChargePurchased() As Decimal
            Get
                Return CType(Me(m_dtTransactionHold.ShippingChargePurchasedColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTransactionHold.ShippingChargePurchasedColumn) = Value
            End Set
        End Property

        Public Property ShippingChargeOverride() As Boolean
            Get
                Return CType(Me(m_dtTransactionHold.ShippingChargeOverrideColumn), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTransactionHold.ShippingChargeOverrideColumn) = Value
            End Set
        End Property

        Public Property ShippingServiceID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.ShippingServiceIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.ShippingServiceIDColumn) = Value
            End Set
        End Property

        Public Property ShippingTrackingNumber() As String
            Get
                Return CType(Me(m_dtTransactionHold.ShippingTrackingNumberColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHold.ShippingTrackingNumberColumn) = Value
            End Set
        End Property

        Public Property ShippingNotes() As String
            Get
                Return CType(Me(m_dtTransactionHold.ShippingNotesColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHold.ShippingNotesColumn) = Value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' CType of DBNull to Byte() throws InvalidCastException, which is caught and
                ' rethrown as StrongTypingException with the original as its inner exception.
                ' Callers avoid this by checking IsDBTimeStampNull first.
                Try
                    Return CType(Me(m_dtTransactionHold.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                ' To clear this column, SetDBTimeStampNull below writes DBNull explicitly.
                Me(m_dtTransactionHold.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            ' True when the stored value is DBNull, the case in which the getter above turns the
            ' cast failure into StrongTypingException.
            Return Me.IsNull(m_dtTransactionHold.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' This write is accepted only because InitClass set AllowDBNull True for this column;
            ' the same DBNull write on any other column of this table would be rejected.
            Me(m_dtTransactionHold.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.ReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.ReasonCodeIDColumn) = Value
            End Set
        End Property

        Public Property ExchangeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.ExchangeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.ExchangeIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' ChannelType is an Integer column like the ID columns, so its getter casts straight back
        ''' to Integer.
        ''' </summary>
        Public Property ChannelType() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.ChannelTypeColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.ChannelTypeColumn) = Value
            End Set
        End Property

        Public Property DefaultDiscountReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.DefaultDiscountReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.DefaultDiscountReasonCodeIDColumn) = Value
            End Set
        End Property

        Public Property DefaultReturnReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.DefaultReturnReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.DefaultReturnReasonCodeIDColumn) = Value
            End Set
        End Property

        Public Property DefaultTaxChangeReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHold.DefaultTaxChangeReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.DefaultTaxChangeReasonCodeIDColumn) = Value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                ' Like the other Integer columns, the value is read back with CType to Integer, so
                ' a value such as 42 round-trips unchanged because the column's DataType is
                ' Integer.
                Return CType(Me(m_dtTransactionHold.BatchNumberColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHold.BatchNumberColumn) = Value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Carries a typed row and its action. The table's event overrides build it from the untyped
    ''' DataRowChangeEventArgs, and no code here changes it after construction.
    ''' </summary>
    Friend Class clsDtTransactionHoldRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrTransactionHold

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' The table passes e.Row cast to the typed row, so Row is the same row the untyped event
        ''' reported and Action is the same value.
        ''' </summary>
        Public Sub New(ByVal row As clsDrTransactionHold, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            eventRow = row
            eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTransactionHold
            Get
                Return eventRow
            End Get
        End Property

        ''' <summary>
        ''' Holds the same DataRowAction as the untyped event, for example Delete in the deleting
        ''' and deleted events or Add after Rows.Add.
        ''' </summary>
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return eventAction
            End Get
        End Property

    End Class

#End Region


End Class
