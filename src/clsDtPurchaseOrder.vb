Partial Friend NotInheritable Class clsDbPurchaseOrder

    Partial Friend Class clsDtPurchaseOrder
        Inherits TypedTableBase(Of clsDrPurchaseOrder)

        Private m_dcLastUpdated As DataColumn
        Private m_dcPOTitle As DataColumn
        Private m_dcPOType As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcWorksheetID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcPONumber As DataColumn
        Private m_dcStatus As DataColumn
        Private m_dcDateCreated As DataColumn
        Private m_dcTo As DataColumn
        Private m_dcShipTo As DataColumn
        Private m_dcRequisitioner As DataColumn
        Private m_dcShipVia As DataColumn
        Private m_dcFOBPoint As DataColumn
        Private m_dcTerms As DataColumn
        Private m_dcTaxRate As DataColumn
        Private m_dcShipping As DataColumn
        Private m_dcFreight As DataColumn
        Private m_dcRequiredDate As DataColumn
        Private m_dcConfirmingTo As DataColumn
        Private m_dcRemarks As DataColumn
        Private m_dcSupplierID As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcOtherStoreID As DataColumn
        Private m_dcCurrencyID As DataColumn
        Private m_dcExchangeRate As DataColumn
        Private m_dcOtherPOID As DataColumn
        Private m_dcInventoryLocation As DataColumn
        Private m_dcIsPlaced As DataColumn
        Private m_dcDatePlaced As DataColumn
        Private m_dcBatchNumber As DataColumn
        Private m_dcEstShipping As DataColumn
        Private m_dcCurrentShipping As DataColumn
        Private m_dcEstOtherFees As DataColumn
        Private m_dcCurrentOtherFees As DataColumn
        Private m_dcOtherFees As DataColumn
        Private m_dcCostDistributionMethod As DataColumn
        Private m_dcParentPOId As DataColumn
        Private m_dcRootPOId As DataColumn
        Private m_dcOriginPOId As DataColumn
        Private m_dcMasterPO As DataColumn
        Private m_dcDiscrepancyStatus As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "PurchaseOrder"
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

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property POTitleColumn() As DataColumn
            Get
                Return Me.m_dcPOTitle
            End Get
        End Property

        Public ReadOnly Property POTypeColumn() As DataColumn
            Get
                Return Me.m_dcPOType
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property WorksheetIDColumn() As DataColumn
            Get
                Return Me.m_dcWorksheetID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property PONumberColumn() As DataColumn
            Get
                Return Me.m_dcPONumber
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
            End Get
        End Property

        Public ReadOnly Property DateCreatedColumn() As DataColumn
            Get
                Return Me.m_dcDateCreated
            End Get
        End Property

        Public ReadOnly Property ToColumn() As DataColumn
            Get
                Return Me.m_dcTo
            End Get
        End Property

        Public ReadOnly Property ShipToColumn() As DataColumn
            Get
                Return Me.m_dcShipTo
            End Get
        End Property

        Public ReadOnly Property RequisitionerColumn() As DataColumn
            Get
                Return Me.m_dcRequisitioner
            End Get
        End Property

        Public ReadOnly Property ShipViaColumn() As DataColumn
            Get
                Return Me.m_dcShipVia
            End Get
        End Property

        Public ReadOnly Property FOBPointColumn() As DataColumn
            Get
                Return Me.m_dcFOBPoint
            End Get
        End Property

        Public ReadOnly Property TermsColumn() As DataColumn
            Get
                Return Me.m_dcTerms
            End Get
        End Property

        Public ReadOnly Property TaxRateColumn() As DataColumn
            Get
                Return Me.m_dcTaxRate
            End Get
        End Property

        Public ReadOnly Property ShippingColumn() As DataColumn
            Get
                Return Me.m_dcShipping
            End Get
        End Property

        Public ReadOnly Property FreightColumn() As DataColumn
            Get
                Return Me.m_dcFreight
            End Get
        End Property

        Public ReadOnly Property RequiredDateColumn() As DataColumn
            Get
                Return Me.m_dcRequiredDate
            End Get
        End Property

        Public ReadOnly Property ConfirmingToColumn() As DataColumn
            Get
                Return Me.m_dcConfirmingTo
            End Get
        End Property

        Public ReadOnly Property RemarksColumn() As DataColumn
            Get
                Return Me.m_dcRemarks
            End Get
        End Property

        Public ReadOnly Property SupplierIDColumn() As DataColumn
            Get
                Return Me.m_dcSupplierID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property OtherStoreIDColumn() As DataColumn
            Get
                Return Me.m_dcOtherStoreID
            End Get
        End Property

        Public ReadOnly Property CurrencyIDColumn() As DataColumn
            Get
                Return Me.m_dcCurrencyID
            End Get
        End Property

        Public ReadOnly Property ExchangeRateColumn() As DataColumn
            Get
                Return Me.m_dcExchangeRate
            End Get
        End Property

        Public ReadOnly Property OtherPOIDColumn() As DataColumn
            Get
                Return Me.m_dcOtherPOID
            End Get
        End Property

        Public ReadOnly Property InventoryLocationColumn() As DataColumn
            Get
                Return Me.m_dcInventoryLocation
            End Get
        End Property

        Public ReadOnly Property IsPlacedColumn() As DataColumn
            Get
                Return Me.m_dcIsPlaced
            End Get
        End Property

        Public ReadOnly Property DatePlacedColumn() As DataColumn
            Get
                Return Me.m_dcDatePlaced
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property EstShippingColumn() As DataColumn
            Get
                Return Me.m_dcEstShipping
            End Get
        End Property

        Public ReadOnly Property CurrentShippingColumn() As DataColumn
            Get
                Return Me.m_dcCurrentShipping
            End Get
        End Property

        Public ReadOnly Property EstOtherFeesColumn() As DataColumn
            Get
                Return Me.m_dcEstOtherFees
            End Get
        End Property

        Public ReadOnly Property CurrentOtherFeesColumn() As DataColumn
            Get
                Return Me.m_dcCurrentOtherFees
            End Get
        End Property

        Public ReadOnly Property OtherFeesColumn() As DataColumn
            Get
                Return Me.m_dcOtherFees
            End Get
        End Property

        Public ReadOnly Property CostDistributionMethodColumn() As DataColumn
            Get
                Return Me.m_dcCostDistributionMethod
            End Get
        End Property

        Public ReadOnly Property ParentPOIdColumn() As DataColumn
            Get
                Return Me.m_dcParentPOId
            End Get
        End Property

        Public ReadOnly Property RootPOIdColumn() As DataColumn
            Get
                Return Me.m_dcRootPOId
            End Get
        End Property

        Public ReadOnly Property OriginPOIdColumn() As DataColumn
            Get
                Return Me.m_dcOriginPOId
            End Get
        End Property

        Public ReadOnly Property MasterPOColumn() As DataColumn
            Get
                Return Me.m_dcMasterPO
            End Get
        End Property

        Public ReadOnly Property DiscrepancyStatusColumn() As DataColumn
            Get
                Return Me.m_dcDiscrepancyStatus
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

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrPurchaseOrder
            Get
                Return CType(Me.Rows(index), clsDrPurchaseOrder)
            End Get
        End Property

        Public Event PurchaseOrderRowChanging As PurchaseOrderRowChangeEventHandler
        Public Event PurchaseOrderRowChanged As PurchaseOrderRowChangeEventHandler
        Public Event PurchaseOrderRowDeleting As PurchaseOrderRowChangeEventHandler
        Public Event PurchaseOrderRowDeleted As PurchaseOrderRowChangeEventHandler

        Public Overloads Sub AddPurchaseOrderRow(ByVal row As clsDrPurchaseOrder)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The values go by position in the column order of InitClass; DBTimeStamp gets Nothing,
        ''' which leaves it DBNull.
        ''' </summary>
        Public Overloads Function AddPurchaseOrderRow(ByVal LastUpdated As Date, ByVal POTitle As String, ByVal POType As Integer, ByVal StoreID As Integer, ByVal WorksheetID As Integer, ByVal ID As Integer, ByVal PONumber As String, ByVal Status As Short, ByVal DateCreated As Date, ByVal [To] As String, ByVal ShipTo As String, ByVal Requisitioner As String, ByVal ShipVia As String, ByVal FOBPoint As String, ByVal Terms As String, ByVal TaxRate As Single, ByVal Shipping As Decimal, ByVal Freight As String, ByVal RequiredDate As Date, ByVal ConfirmingTo As String, ByVal Remarks As String, ByVal SupplierID As Integer, ByVal OtherStoreID As Integer, ByVal CurrencyID As Integer, ByVal ExchangeRate As Double, ByVal OtherPOID As Integer, ByVal InventoryLocation As Integer, ByVal IsPlaced As Boolean, ByVal DatePlaced As Date, ByVal BatchNumber As Integer, ByVal EstShipping As Decimal, ByVal CurrentShipping As Decimal, ByVal EstOtherFees As Decimal, ByVal CurrentOtherFees As Decimal, ByVal OtherFees As Decimal, ByVal CostDistributionMethod As Integer, ByVal ParentPOId As Integer, ByVal RootPOId As Integer, ByVal OriginPOId As Integer, ByVal MasterPO As String, ByVal DiscrepancyStatus As Integer) As clsDrPurchaseOrder
            Dim rowPurchaseOrder As clsDrPurchaseOrder = CType(Me.NewRow, clsDrPurchaseOrder)
            Dim columnValuesArray() As Object = New Object() {LastUpdated, POTitle, POType, StoreID, WorksheetID, ID, PONumber, Status, DateCreated, [To], ShipTo, Requisitioner, ShipVia, FOBPoint, Terms, TaxRate, Shipping, Freight, RequiredDate, ConfirmingTo, Remarks, SupplierID, Nothing, OtherStoreID, CurrencyID, ExchangeRate, OtherPOID, InventoryLocation, IsPlaced, DatePlaced, BatchNumber, EstShipping, CurrentShipping, EstOtherFees, CurrentOtherFees, OtherFees, CostDistributionMethod, ParentPOId, RootPOId, OriginPOId, MasterPO, DiscrepancyStatus}
            rowPurchaseOrder.ItemArray = columnValuesArray
            Me.Rows.Add(rowPurchaseOrder)
            Return rowPurchaseOrder
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtPurchaseOrder = CType(MyBase.Clone, clsDtPurchaseOrder)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtPurchaseOrder
        End Function

        ''' <summary>
        ''' Binds the column fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcPOTitle = MyBase.Columns("POTitle")
            Me.m_dcPOType = MyBase.Columns("POType")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcWorksheetID = MyBase.Columns("WorksheetID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcPONumber = MyBase.Columns("PONumber")
            Me.m_dcStatus = MyBase.Columns("Status")
            Me.m_dcDateCreated = MyBase.Columns("DateCreated")
            Me.m_dcTo = MyBase.Columns("To")
            Me.m_dcShipTo = MyBase.Columns("ShipTo")
            Me.m_dcRequisitioner = MyBase.Columns("Requisitioner")
            Me.m_dcShipVia = MyBase.Columns("ShipVia")
            Me.m_dcFOBPoint = MyBase.Columns("FOBPoint")
            Me.m_dcTerms = MyBase.Columns("Terms")
            Me.m_dcTaxRate = MyBase.Columns("TaxRate")
            Me.m_dcShipping = MyBase.Columns("Shipping")
            Me.m_dcFreight = MyBase.Columns("Freight")
            Me.m_dcRequiredDate = MyBase.Columns("RequiredDate")
            Me.m_dcConfirmingTo = MyBase.Columns("ConfirmingTo")
            Me.m_dcRemarks = MyBase.Columns("Remarks")
            Me.m_dcSupplierID = MyBase.Columns("SupplierID")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcOtherStoreID = MyBase.Columns("OtherStoreID")
            Me.m_dcCurrencyID = MyBase.Columns("CurrencyID")
            Me.m_dcExchangeRate = MyBase.Columns("ExchangeRate")
            Me.m_dcOtherPOID = MyBase.Columns("OtherPOID")
            Me.m_dcInventoryLocation = MyBase.Columns("InventoryLocation")
            Me.m_dcIsPlaced = MyBase.Columns("IsPlaced")
            Me.m_dcDatePlaced = MyBase.Columns("DatePlaced")
            Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
            Me.m_dcEstShipping = MyBase.Columns("EstShipping")
            Me.m_dcCurrentShipping = MyBase.Columns("CurrentShipping")
            Me.m_dcEstOtherFees = MyBase.Columns("EstOtherFees")
            Me.m_dcCurrentOtherFees = MyBase.Columns("CurrentOtherFees")
            Me.m_dcOtherFees = MyBase.Columns("OtherFees")
            Me.m_dcCostDistributionMethod = MyBase.Columns("CostDistributionMethod")
            Me.m_dcParentPOId = MyBase.Columns("ParentPOId")
            Me.m_dcRootPOId = MyBase.Columns("RootPOId")
            Me.m_dcOriginPOId = MyBase.Columns("OriginPOId")
            Me.m_dcMasterPO = MyBase.Columns("MasterPO")
            Me.m_dcDiscrepancyStatus = MyBase.Columns("DiscrepancyStatus")
        End Sub

        ''' <summary>
        ''' The columns in the order of the SELECT lists, so that Fill matches them by name and adds
        ''' none of its own. Only LastUpdated, DateCreated, RequiredDate, DBTimeStamp and DatePlaced
        ''' accept DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcPOTitle = New DataColumn("POTitle", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcPOTitle.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPOTitle)
            Me.m_dcPOType = New DataColumn("POType", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcPOType.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPOType)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcWorksheetID = New DataColumn("WorksheetID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcWorksheetID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcWorksheetID)
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcPONumber = New DataColumn("PONumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcPONumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPONumber)
            Me.m_dcStatus = New DataColumn("Status", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcStatus.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStatus)
            Me.m_dcDateCreated = New DataColumn("DateCreated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcDateCreated.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDateCreated)
            Me.m_dcTo = New DataColumn("To", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTo.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTo)
            Me.m_dcShipTo = New DataColumn("ShipTo", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcShipTo.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcShipTo)
            Me.m_dcRequisitioner = New DataColumn("Requisitioner", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequisitioner.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRequisitioner)
            Me.m_dcShipVia = New DataColumn("ShipVia", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcShipVia.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcShipVia)
            Me.m_dcFOBPoint = New DataColumn("FOBPoint", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcFOBPoint.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFOBPoint)
            Me.m_dcTerms = New DataColumn("Terms", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTerms.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTerms)
            Me.m_dcTaxRate = New DataColumn("TaxRate", GetType(System.Single), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxRate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxRate)
            Me.m_dcShipping = New DataColumn("Shipping", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcShipping.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcShipping)
            Me.m_dcFreight = New DataColumn("Freight", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcFreight.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFreight)
            Me.m_dcRequiredDate = New DataColumn("RequiredDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequiredDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequiredDate)
            Me.m_dcConfirmingTo = New DataColumn("ConfirmingTo", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcConfirmingTo.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcConfirmingTo)
            Me.m_dcRemarks = New DataColumn("Remarks", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRemarks.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRemarks)
            Me.m_dcSupplierID = New DataColumn("SupplierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSupplierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSupplierID)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcOtherStoreID = New DataColumn("OtherStoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcOtherStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOtherStoreID)
            Me.m_dcCurrencyID = New DataColumn("CurrencyID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCurrencyID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCurrencyID)
            Me.m_dcExchangeRate = New DataColumn("ExchangeRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcExchangeRate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcExchangeRate)
            Me.m_dcOtherPOID = New DataColumn("OtherPOID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcOtherPOID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOtherPOID)
            Me.m_dcInventoryLocation = New DataColumn("InventoryLocation", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcInventoryLocation.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcInventoryLocation)
            Me.m_dcIsPlaced = New DataColumn("IsPlaced", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcIsPlaced.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcIsPlaced)
            Me.m_dcDatePlaced = New DataColumn("DatePlaced", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcDatePlaced.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDatePlaced)
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBatchNumber)
            Me.m_dcEstShipping = New DataColumn("EstShipping", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcEstShipping.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEstShipping)
            Me.m_dcCurrentShipping = New DataColumn("CurrentShipping", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCurrentShipping.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCurrentShipping)
            Me.m_dcEstOtherFees = New DataColumn("EstOtherFees", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcEstOtherFees.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEstOtherFees)
            Me.m_dcCurrentOtherFees = New DataColumn("CurrentOtherFees", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCurrentOtherFees.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCurrentOtherFees)
            Me.m_dcOtherFees = New DataColumn("OtherFees", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcOtherFees.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOtherFees)
            Me.m_dcCostDistributionMethod = New DataColumn("CostDistributionMethod", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCostDistributionMethod.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCostDistributionMethod)
            Me.m_dcParentPOId = New DataColumn("ParentPOId", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcParentPOId.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcParentPOId)
            Me.m_dcRootPOId = New DataColumn("RootPOId", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcRootPOId.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRootPOId)
            Me.m_dcOriginPOId = New DataColumn("OriginPOId", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcOriginPOId.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOriginPOId)
            Me.m_dcMasterPO = New DataColumn("MasterPO", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcMasterPO.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMasterPO)
            Me.m_dcDiscrepancyStatus = New DataColumn("DiscrepancyStatus", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDiscrepancyStatus.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDiscrepancyStatus)
        End Sub

        Public Function NewPurchaseOrderRow() As clsDrPurchaseOrder
            Return CType(Me.NewRow, clsDrPurchaseOrder)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrPurchaseOrder(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPurchaseOrder)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent PurchaseOrderRowChanged(Me, New clsDtPurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrder), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent PurchaseOrderRowChanging(Me, New clsDtPurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrder), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent PurchaseOrderRowDeleted(Me, New clsDtPurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrder), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent PurchaseOrderRowDeleting(Me, New clsDtPurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrPurchaseOrder), e.Action))
        End Sub

        Public Sub RemovePurchaseOrderRow(ByVal row As clsDrPurchaseOrder)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub PurchaseOrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPurchaseOrderRowChangeEventArgs)

    End Class

    Friend Class clsDrPurchaseOrder
        Inherits System.Data.DataRow

        Private m_dtPurchaseOrder As clsDtPurchaseOrder

        ''' <summary>
        ''' The row keeps its table for the column lookups; NewRowFromBuilder makes sure it is
        ''' always a clsDtPurchaseOrder.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPurchaseOrder = CType(Me.Table, clsDtPurchaseOrder)
        End Sub

        Public Property LastUpdated() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrder.LastUpdatedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'PurchaseOrder' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtPurchaseOrder.LastUpdatedColumn) = Value
            End Set
        End Property

        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrder.LastUpdatedColumn)
        End Function

        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtPurchaseOrder.LastUpdatedColumn) = System.Convert.DBNull
        End Sub

        Public Property POTitle() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.POTitleColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.POTitleColumn) = Value
            End Set
        End Property

        Public Property POType() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.POTypeColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.POTypeColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.StoreIDColumn) = Value
            End Set
        End Property

        Public Property WorksheetID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.WorksheetIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.WorksheetIDColumn) = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.IDColumn) = Value
            End Set
        End Property

        Public Property PONumber() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.PONumberColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.PONumberColumn) = Value
            End Set
        End Property

        Public Property Status() As Short
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.StatusColumn), Short)
            End Get
            Set(ByVal Value As Short)
                Me(Me.m_dtPurchaseOrder.StatusColumn) = Value
            End Set
        End Property

        Public Property DateCreated() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrder.DateCreatedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DateCreated' in table 'PurchaseOrder' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtPurchaseOrder.DateCreatedColumn) = Value
            End Set
        End Property

        Public Function IsDateCreatedNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrder.DateCreatedColumn)
        End Function

        Public Sub SetDateCreatedNull()
            Me(Me.m_dtPurchaseOrder.DateCreatedColumn) = System.Convert.DBNull
        End Sub

        Public Property [To]() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.ToColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.ToColumn) = Value
            End Set
        End Property

        Public Property ShipTo() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.ShipToColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.ShipToColumn) = Value
            End Set
        End Property

        Public Property Requisitioner() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.RequisitionerColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.RequisitionerColumn) = Value
            End Set
        End Property

        Public Property ShipVia() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.ShipViaColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.ShipViaColumn) = Value
            End Set
        End Property

        Public Property FOBPoint() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.FOBPointColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.FOBPointColumn) = Value
            End Set
        End Property

        Public Property Terms() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.TermsColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.TermsColumn) = Value
            End Set
        End Property

        Public Property TaxRate() As Single
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.TaxRateColumn), Single)
            End Get
            Set(ByVal Value As Single)
                Me(Me.m_dtPurchaseOrder.TaxRateColumn) = Value
            End Set
        End Property

        Public Property Shipping() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.ShippingColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrder.ShippingColumn) = Value
            End Set
        End Property

        Public Property Freight() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.FreightColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.FreightColumn) = Value
            End Set
        End Property

        Public Property RequiredDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrder.RequiredDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RequiredDate' in table 'PurchaseOrder' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtPurchaseOrder.RequiredDateColumn) = Value
            End Set
        End Property

        Public Function IsRequiredDateNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrder.RequiredDateColumn)
        End Function

        Public Sub SetRequiredDateNull()
            Me(Me.m_dtPurchaseOrder.RequiredDateColumn) = System.Convert.DBNull
        End Sub

        Public Property ConfirmingTo() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.ConfirmingToColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.ConfirmingToColumn) = Value
            End Set
        End Property

        Public Property Remarks() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.RemarksColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.RemarksColumn) = Value
            End Set
        End Property

        Public Property SupplierID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.SupplierIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.SupplierIDColumn) = Value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrder.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'PurchaseOrder' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtPurchaseOrder.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrder.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtPurchaseOrder.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property OtherStoreID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.OtherStoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.OtherStoreIDColumn) = Value
            End Set
        End Property

        Public Property CurrencyID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.CurrencyIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.CurrencyIDColumn) = Value
            End Set
        End Property

        Public Property ExchangeRate() As Double
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.ExchangeRateColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtPurchaseOrder.ExchangeRateColumn) = Value
            End Set
        End Property

        Public Property OtherPOID() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.OtherPOIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.OtherPOIDColumn) = Value
            End Set
        End Property

        Public Property InventoryLocation() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.InventoryLocationColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.InventoryLocationColumn) = Value
            End Set
        End Property

        Public Property IsPlaced() As Boolean
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.IsPlacedColumn), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.m_dtPurchaseOrder.IsPlacedColumn) = Value
            End Set
        End Property

        Public Property DatePlaced() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtPurchaseOrder.DatePlacedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DatePlaced' in table 'PurchaseOrder' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtPurchaseOrder.DatePlacedColumn) = Value
            End Set
        End Property

        Public Function IsDatePlacedNull() As Boolean
            Return Me.IsNull(Me.m_dtPurchaseOrder.DatePlacedColumn)
        End Function

        Public Sub SetDatePlacedNull()
            Me(Me.m_dtPurchaseOrder.DatePlacedColumn) = System.Convert.DBNull
        End Sub

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.BatchNumberColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.BatchNumberColumn) = Value
            End Set
        End Property

        Public Property EstShipping() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.EstShippingColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrder.EstShippingColumn) = Value
            End Set
        End Property

        Public Property CurrentShipping() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.CurrentShippingColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrder.CurrentShippingColumn) = Value
            End Set
        End Property

        Public Property EstOtherFees() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.EstOtherFeesColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrder.EstOtherFeesColumn) = Value
            End Set
        End Property

        Public Property CurrentOtherFees() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.CurrentOtherFeesColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrder.CurrentOtherFeesColumn) = Value
            End Set
        End Property

        Public Property OtherFees() As Decimal
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.OtherFeesColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtPurchaseOrder.OtherFeesColumn) = Value
            End Set
        End Property

        Public Property CostDistributionMethod() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.CostDistributionMethodColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.CostDistributionMethodColumn) = Value
            End Set
        End Property

        Public Property ParentPOId() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.ParentPOIdColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.ParentPOIdColumn) = Value
            End Set
        End Property

        Public Property RootPOId() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.RootPOIdColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.RootPOIdColumn) = Value
            End Set
        End Property

        Public Property OriginPOId() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.OriginPOIdColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.OriginPOIdColumn) = Value
            End Set
        End Property

        Public Property MasterPO() As String
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.MasterPOColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtPurchaseOrder.MasterPOColumn) = Value
            End Set
        End Property

        Public Property DiscrepancyStatus() As Integer
            Get
                Return CType(Me(Me.m_dtPurchaseOrder.DiscrepancyStatusColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtPurchaseOrder.DiscrepancyStatusColumn) = Value
            End Set
        End Property

    End Class

    Friend Class clsDtPurchaseOrderRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrPurchaseOrder

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrPurchaseOrder, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPurchaseOrder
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

''' <summary>
''' Holds the single PurchaseOrder table, so Fill(ds, "PurchaseOrder") loads typed rows into it.
''' </summary>
Friend Class clsDsPurchaseOrder
    Inherits DataSet

    Private dtPurchaseOrder As clsDbPurchaseOrder.clsDtPurchaseOrder

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "PurchaseOrder"
        Me.dtPurchaseOrder = New clsDbPurchaseOrder.clsDtPurchaseOrder()
        MyBase.Tables.Add(Me.dtPurchaseOrder)
    End Sub

End Class
