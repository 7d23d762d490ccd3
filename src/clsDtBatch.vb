Partial Friend NotInheritable Class clsDbBatch

    Partial Friend Class clsDtBatch
        Inherits TypedTableBase(Of clsDrBatch)

        Private m_dcDiscounts As DataColumn
        Private m_dcCostOfGoods As DataColumn
        Private m_dcLayawayPaid As DataColumn
        Private m_dcLayawayClosed As DataColumn
        Private m_dcShipping As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcTenderRoundingError As DataColumn
        Private m_dcDebitSurcharge As DataColumn
        Private m_dcCashBackSurcharge As DataColumn
        Private m_dcVouchers As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "Batch"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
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

        Public ReadOnly Property DiscountsColumn() As DataColumn
            Get
                Return Me.m_dcDiscounts
            End Get
        End Property

        Public ReadOnly Property CostOfGoodsColumn() As DataColumn
            Get
                Return Me.m_dcCostOfGoods
            End Get
        End Property

        Public ReadOnly Property LayawayPaidColumn() As DataColumn
            Get
                Return Me.m_dcLayawayPaid
            End Get
        End Property

        Public ReadOnly Property LayawayClosedColumn() As DataColumn
            Get
                Return Me.m_dcLayawayClosed
            End Get
        End Property

        Public ReadOnly Property ShippingColumn() As DataColumn
            Get
                Return Me.m_dcShipping
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property TenderRoundingErrorColumn() As DataColumn
            Get
                Return Me.m_dcTenderRoundingError
            End Get
        End Property

        Public ReadOnly Property DebitSurchargeColumn() As DataColumn
            Get
                Return Me.m_dcDebitSurcharge
            End Get
        End Property

        Public ReadOnly Property CashBackSurchargeColumn() As DataColumn
            Get
                Return Me.m_dcCashBackSurcharge
            End Get
        End Property

        Public ReadOnly Property VouchersColumn() As DataColumn
            Get
                Return Me.m_dcVouchers
            End Get
        End Property

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcDiscounts = MyBase.Columns("Discounts")
            Me.m_dcCostOfGoods = MyBase.Columns("CostOfGoods")
            Me.m_dcLayawayPaid = MyBase.Columns("LayawayPaid")
            Me.m_dcLayawayClosed = MyBase.Columns("LayawayClosed")
            Me.m_dcShipping = MyBase.Columns("Shipping")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTenderRoundingError = MyBase.Columns("TenderRoundingError")
            Me.m_dcDebitSurcharge = MyBase.Columns("DebitSurcharge")
            Me.m_dcCashBackSurcharge = MyBase.Columns("CashBackSurcharge")
            Me.m_dcVouchers = MyBase.Columns("Vouchers")
        End Sub

        ''' <summary>
        ''' The columns follow the SELECT order, so Fill puts each value into its typed column.
        ''' </summary>
        Private Sub InitClass()
            MyBase.Columns.Add(New DataColumn("CustomerDepositMade", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("CustomerDepositRedeemed", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("Status", GetType(System.Int16), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("RegisterID", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("OpeningTime", GetType(System.DateTime), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("ClosingTime", GetType(System.DateTime), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("OpeningTotal", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("ClosingTotal", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("Sales", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("Returns", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("Tax", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("SalesPlusTax", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("Commission", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("PaidOut", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("Dropped", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("PaidOnAccount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("PaidToAccount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("CustomerCount", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("NoSalesCount", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("AbortedTransCount", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("TotalTendered", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("TotalChange", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            Me.m_dcDiscounts = New DataColumn("Discounts", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDiscounts)
            Me.m_dcCostOfGoods = New DataColumn("CostOfGoods", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcCostOfGoods)
            Me.m_dcLayawayPaid = New DataColumn("LayawayPaid", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLayawayPaid)
            Me.m_dcLayawayClosed = New DataColumn("LayawayClosed", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLayawayClosed)
            Me.m_dcShipping = New DataColumn("Shipping", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcShipping)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTenderRoundingError = New DataColumn("TenderRoundingError", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcTenderRoundingError)
            Me.m_dcDebitSurcharge = New DataColumn("DebitSurcharge", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDebitSurcharge)
            Me.m_dcCashBackSurcharge = New DataColumn("CashBackSurcharge", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcCashBackSurcharge)
            Me.m_dcVouchers = New DataColumn("Vouchers", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcVouchers)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrBatch(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrBatch)
        End Function

    End Class

    Partial Friend Class clsDrBatch
        ''' <summary>
        ''' The row caches its table for column lookups. NewRowFromBuilder ensures the table is
        ''' always clsDtBatch.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtBatch = CType(Me.Table, clsDtBatch)
        End Sub

    End Class

End Class
