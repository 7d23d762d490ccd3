Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

    Partial Friend Class clsDtPurchaseOrderEntry
        Inherits TypedTableBase(Of clsDrPurchaseOrderEntry)

        Private m_dcItemDescription As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcQuantityReceivedToDate As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcPurchaseOrderID As DataColumn
        Private m_dcQuantityOrdered As DataColumn
        Private m_dcQuantityReceived As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcOrderNumber As DataColumn
        Private m_dcPrice As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcTaxRate As DataColumn
        Private m_dcInventoryOfflineID As DataColumn
        Private m_dcShippingPerItem As DataColumn
        Private m_dcOtherFeesPerItem As DataColumn
        Private m_dcLastQuantityReceived As DataColumn
        Private m_dcLastReceivedDate As DataColumn
        Private m_dcValnevikQuantityReceived As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "PurchaseOrderEntry"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Takes only the table-level settings of a table read back from a schema; its columns and
        ''' rows come later from Merge, and InitVars binds the column fields then. The source table
        ''' must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property ItemDescriptionColumn() As DataColumn
            Get
                Return Me.m_dcItemDescription
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property QuantityReceivedToDateColumn() As DataColumn
            Get
                Return Me.m_dcQuantityReceivedToDate
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderIDColumn() As DataColumn
            Get
                Return Me.m_dcPurchaseOrderID
            End Get
        End Property

        Public ReadOnly Property QuantityOrderedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityOrdered
            End Get
        End Property

        Public ReadOnly Property QuantityReceivedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityReceived
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property

        Public ReadOnly Property OrderNumberColumn() As DataColumn
            Get
                Return Me.m_dcOrderNumber
            End Get
        End Property

        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return Me.m_dcPrice
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property TaxRateColumn() As DataColumn
            Get
                Return Me.m_dcTaxRate
            End Get
        End Property

        Public ReadOnly Property InventoryOfflineIDColumn() As DataColumn
            Get
                Return Me.m_dcInventoryOfflineID
            End Get
        End Property

        Public ReadOnly Property ShippingPerItemColumn() As DataColumn
            Get
                Return Me.m_dcShippingPerItem
            End Get
        End Property

        Public ReadOnly Property OtherFeesPerItemColumn() As DataColumn
            Get
                Return Me.m_dcOtherFeesPerItem
            End Get
        End Property

        Public ReadOnly Property LastQuantityReceivedColumn() As DataColumn
            Get
                Return Me.m_dcLastQuantityReceived
            End Get
        End Property

        Public ReadOnly Property LastReceivedDateColumn() As DataColumn
            Get
                Return Me.m_dcLastReceivedDate
            End Get
        End Property

        Public ReadOnly Property ValnevikQuantityReceivedColumn() As DataColumn
            Get
                Return Me.m_dcValnevikQuantityReceived
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count also counts rows marked deleted that have not been accepted yet.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrPurchaseOrderEntry
            Get
                Return CType(Me.Rows(index), clsDrPurchaseOrderEntry)
            End Get
        End Property

        Public Event PurchaseOrderEntryRowChanging As PurchaseOrderEntryRowChangeEventHandler
        Public Event PurchaseOrderEntryRowChanged As PurchaseOrderEntryRowChangeEventHandler
        Public Event PurchaseOrderEntryRowDeleting As PurchaseOrderEntryRowChangeEventHandler
        Public Event PurchaseOrderEntryRowDeleted As PurchaseOrderEntryRowChangeEventHandler

        Public Overloads Sub AddPurchaseOrderEntryRow(ByVal row As clsDrPurchaseOrderEntry)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The values go by position in the column order of InitClass; DBTimeStamp gets Nothing,
        ''' which leaves it DBNull.
        ''' </summary>
        Public Overloads Function AddPurchaseOrderEntryRow(ByVal ItemDescription As String, ByVal LastUpdated As Date, ByVal QuantityReceivedToDate As Double, ByVal StoreID As Integer, ByVal ID As Integer, ByVal PurchaseOrderID As Integer, ByVal QuantityOrdered As Double, ByVal QuantityReceived As Double, ByVal ItemID As Integer, ByVal OrderNumber As String, ByVal Price As Decimal, ByVal TaxRate As Double, ByVal InventoryOfflineID As Integer, ByVal ShippingPerItem As Decimal, ByVal OtherFeesPerItem As Decimal, ByVal LastQuantityReceived As Double, ByVal LastReceivedDate As Date, ByVal ValnevikQuantityReceived As Double) As clsDrPurchaseOrderEntry
            Dim rowPurchaseOrderEntry As clsDrPurchaseOrderEntry = CType(Me.NewRow, clsDrPurchaseOrderEntry)
            Dim columnValuesArray() As Object = New Object() {ItemDescription, LastUpdated, QuantityReceivedToDate, StoreID, ID, PurchaseOrderID, QuantityOrdered, QuantityReceived, ItemID, OrderNumber, Price, Nothing, TaxRate, InventoryOfflineID, ShippingPerItem, OtherFeesPerItem, LastQuantityReceived, LastReceivedDate, ValnevikQuantityReceived}
            rowPurchaseOrderEntry.ItemArray = columnValuesArray
            Me.Rows.Add(rowPurchaseOrderEntry)
            Return rowPurchaseOrderEntry
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtPurchaseOrderEntry = CType(MyBase.Clone, clsDtPurchaseOrderEntry)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtPurchaseOrderEntry
        End Function

        ''' <summary>
        ''' Binds the column fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcItemDescription = MyBase.Columns("ItemDescription")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcQuantityReceivedToDate = MyBase.Columns("QuantityReceivedToDate")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcPurchaseOrderID = MyBase.Columns("PurchaseOrderID")
            Me.m_dcQuantityOrdered = MyBase.Columns("QuantityOrdered")
            Me.m_dcQuantityReceived = MyBase.Columns("QuantityReceived")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcOrderNumber = MyBase.Columns("OrderNumber")
            Me.m_dcPrice = MyBase.Columns("Price")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTaxRate = MyBase.Columns("TaxRate")
            Me.m_dcInventoryOfflineID = MyBase.Columns("InventoryOfflineID")
            Me.m_dcShippingPerItem = MyBase.Columns("ShippingPerItem")
            Me.m_dcOtherFeesPerItem = MyBase.Columns("OtherFeesPerItem")
            Me.m_dcLastQuantityReceived = MyBase.Columns("LastQuantityReceived")
            Me.m_dcLastReceivedDate = MyBase.Columns("LastReceivedDate")
            Me.m_dcValnevikQuantityReceived = MyBase.Columns("ValnevikQuantityReceived")
        End Sub

        ''' <summary>
        ''' The columns in the order of the SELECT lists, so that Fill matches them by name and adds
        ''' none of its own. Only LastUpdated, OrderNumber, DBTimeStamp and LastReceivedDate accept
        ''' DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcItemDescription = New DataColumn("ItemDescription", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemDescription.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemDescription)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcQuantityReceivedToDate = New DataColumn("QuantityReceivedToDate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityReceivedToDate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantityReceivedToDate)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcPurchaseOrderID = New DataColumn("PurchaseOrderID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcPurchaseOrderID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPurchaseOrderID)
            Me.m_dcQuantityOrdered = New DataColumn("QuantityOrdered", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityOrdered.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantityOrdered)
            Me.m_dcQuantityReceived = New DataColumn("QuantityReceived", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityReceived.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcQuantityReceived)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcOrderNumber = New DataColumn("OrderNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcOrderNumber)
            Me.m_dcPrice = New DataColumn("Price", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrice.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPrice)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTaxRate = New DataColumn("TaxRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxRate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxRate)
            Me.m_dcInventoryOfflineID = New DataColumn("InventoryOfflineID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcInventoryOfflineID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcInventoryOfflineID)
            Me.m_dcShippingPerItem = New DataColumn("ShippingPerItem", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcShippingPerItem.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcShippingPerItem)
            Me.m_dcOtherFeesPerItem = New DataColumn("OtherFeesPerItem", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcOtherFeesPerItem.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOtherFeesPerItem)
            Me.m_dcLastQuantityReceived = New DataColumn("LastQuantityReceived", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastQuantityReceived.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastQuantityReceived)
            Me.m_dcLastReceivedDate = New DataColumn("LastReceivedDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastReceivedDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastReceivedDate)
            Me.m_dcValnevikQuantityReceived = New DataColumn("ValnevikQuantityReceived", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcValnevikQuantityReceived.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcValnevikQuantityReceived)
        End Sub

        Public Function NewPurchaseOrderEntryRow() As clsDrPurchaseOrderEntry
            Return CType(Me.NewRow, clsDrPurchaseOrderEntry)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrPurchaseOrderEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPurchaseOrderEntry)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent PurchaseOrderEntryRowChanged(Me, New clsDtPurchaseOrderEntryRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrderEntry), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent PurchaseOrderEntryRowChanging(Me, New clsDtPurchaseOrderEntryRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrderEntry), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent PurchaseOrderEntryRowDeleted(Me, New clsDtPurchaseOrderEntryRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrderEntry), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent PurchaseOrderEntryRowDeleting(Me, New clsDtPurchaseOrderEntryRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrderEntry), e.Action))
        End Sub

        Public Sub RemovePurchaseOrderEntryRow(ByVal row As clsDrPurchaseOrderEntry)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub PurchaseOrderEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPurchaseOrderEntryRowChangeEventArgs)

    End Class

    Friend Class clsDrPurchaseOrderEntry
        Inherits System.Data.DataRow

        Private m_dtPurchaseOrderEntry As clsDtPurchaseOrderEntry

        ''' <summary>
        ''' The row keeps its table for the column lookups; NewRowFromBuilder makes sure it is
        ''' always a clsDtPurchaseOrderEntry.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPurchaseOrderEntry = CType(Me.Table, clsDtPurchaseOrderEntry)
        End Sub

        Public Property ItemDescription() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.ItemDescriptionColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrderEntry.ItemDescriptionColumn) = Value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrderEntry.LastUpdatedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'PurchaseOrderEntry' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtPurchaseOrderEntry.LastUpdatedColumn) = Value
            End Set
        End Property

        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrderEntry.LastUpdatedColumn)
        End Function

        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtPurchaseOrderEntry.LastUpdatedColumn) = System.Convert.DBNull
        End Sub

        Public Property QuantityReceivedToDate() As Double
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.QuantityReceivedToDateColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtPurchaseOrderEntry.QuantityReceivedToDateColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrderEntry.StoreIDColumn) = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrderEntry.IDColumn) = Value
            End Set
        End Property

        Public Property PurchaseOrderID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.PurchaseOrderIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrderEntry.PurchaseOrderIDColumn) = Value
            End Set
        End Property

        Public Property QuantityOrdered() As Double
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.QuantityOrderedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtPurchaseOrderEntry.QuantityOrderedColumn) = Value
            End Set
        End Property

        Public Property QuantityReceived() As Double
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.QuantityReceivedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtPurchaseOrderEntry.QuantityReceivedColumn) = Value
            End Set
        End Property

        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.ItemIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrderEntry.ItemIDColumn) = Value
            End Set
        End Property

        Public Property OrderNumber() As String
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrderEntry.OrderNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'OrderNumber' in table 'PurchaseOrderEntry' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrderEntry.OrderNumberColumn) = Value
            End Set
        End Property

        Public Function IsOrderNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrderEntry.OrderNumberColumn)
        End Function

        Public Sub SetOrderNumberNull()
            Me(Me.m_dtPurchaseOrderEntry.OrderNumberColumn) = System.Convert.DBNull
        End Sub

        Public Property Price() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.PriceColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrderEntry.PriceColumn) = Value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrderEntry.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'PurchaseOrderEntry' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtPurchaseOrderEntry.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrderEntry.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtPurchaseOrderEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property TaxRate() As Double
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.TaxRateColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtPurchaseOrderEntry.TaxRateColumn) = Value
            End Set
        End Property

        Public Property InventoryOfflineID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.InventoryOfflineIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrderEntry.InventoryOfflineIDColumn) = Value
            End Set
        End Property

        Public Property ShippingPerItem() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.ShippingPerItemColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrderEntry.ShippingPerItemColumn) = Value
            End Set
        End Property

        Public Property OtherFeesPerItem() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.OtherFeesPerItemColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrderEntry.OtherFeesPerItemColumn) = Value
            End Set
        End Property

        Public Property LastQuantityReceived() As Double
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.LastQuantityReceivedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtPurchaseOrderEntry.LastQuantityReceivedColumn) = Value
            End Set
        End Property

        Public Property LastReceivedDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrderEntry.LastReceivedDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastReceivedDate' in table 'PurchaseOrderEntry' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtPurchaseOrderEntry.LastReceivedDateColumn) = Value
            End Set
        End Property

        Public Function IsLastReceivedDateNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrderEntry.LastReceivedDateColumn)
        End Function

        Public Sub SetLastReceivedDateNull()
            Me(Me.m_dtPurchaseOrderEntry.LastReceivedDateColumn) = System.Convert.DBNull
        End Sub

        Public Property ValnevikQuantityReceived() As Double
            Get
                Return CType(Me(Me.m_dtPurchaseOrderEntry.ValnevikQuantityReceivedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtPurchaseOrderEntry.ValnevikQuantityReceivedColumn) = Value
            End Set
        End Property

    End Class

    Friend Class clsDtPurchaseOrderEntryRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrPurchaseOrderEntry

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrPurchaseOrderEntry, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPurchaseOrderEntry
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
