Partial Friend NotInheritable Class clsDbTransactionHoldEntry

    ''' <summary>
    ''' Typed table for [TransactionHoldEntry]; every row it holds is a
    ''' clsDrTransactionHoldEntry.
    ''' </summary>
    Friend Class clsDtTransactionHoldEntry
        Inherits TypedTableBase(Of clsDrTransactionHoldEntry)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list, and the column properties
        ''' find them by name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TransactionHoldEntry"
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
        ''' The source table must belong to a DataSet, because its DataSet settings are read
        ''' unguarded.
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

        Public ReadOnly Property QuantityRTDColumn() As DataColumn
            Get
                Return Me.Columns("QuantityRTD")
            End Get
        End Property

        Public ReadOnly Property QuantityReservedColumn() As DataColumn
            Get
                Return Me.Columns("QuantityReserved")
            End Get
        End Property

        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return Me.Columns("Price")
            End Get
        End Property

        Public ReadOnly Property FullPriceColumn() As DataColumn
            Get
                Return Me.Columns("FullPrice")
            End Get
        End Property

        Public ReadOnly Property PriceSourceColumn() As DataColumn
            Get
                Return Me.Columns("PriceSource")
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.Columns("Comment")
            End Get
        End Property

        Public ReadOnly Property DetailIDColumn() As DataColumn
            Get
                Return Me.Columns("DetailID")
            End Get
        End Property

        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return Me.Columns("Taxable")
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.Columns("ItemID")
            End Get
        End Property

        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return Me.Columns("SalesRepID")
            End Get
        End Property

        Public ReadOnly Property SerialNumber1Column() As DataColumn
            Get
                Return Me.Columns("SerialNumber1")
            End Get
        End Property

        Public ReadOnly Property SerialNumber2Column() As DataColumn
            Get
                Return Me.Columns("SerialNumber2")
            End Get
        End Property

        Public ReadOnly Property SerialNumber3Column() As DataColumn
            Get
                Return Me.Columns("SerialNumber3")
            End Get
        End Property

        Public ReadOnly Property VoucherNumberColumn() As DataColumn
            Get
                Return Me.Columns("VoucherNumber")
            End Get
        End Property

        Public ReadOnly Property VoucherExpirationDateColumn() As DataColumn
            Get
                Return Me.Columns("VoucherExpirationDate")
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.Columns("DBTimeStamp")
            End Get
        End Property

        Public ReadOnly Property DiscountReasonCodeIDColumn() As DataColumn
            Get
                Return Me.Columns("DiscountReasonCodeID")
            End Get
        End Property

        Public ReadOnly Property ReturnReasonCodeIDColumn() As DataColumn
            Get
                Return Me.Columns("ReturnReasonCodeID")
            End Get
        End Property

        Public ReadOnly Property TaxChangeReasonCodeIDColumn() As DataColumn
            Get
                Return Me.Columns("TaxChangeReasonCodeID")
            End Get
        End Property

        Public ReadOnly Property ItemTaxIDColumn() As DataColumn
            Get
                Return Me.Columns("ItemTaxID")
            End Get
        End Property

        Public ReadOnly Property ComponentQuantityReservedColumn() As DataColumn
            Get
                Return Me.Columns("ComponentQuantityReserved")
            End Get
        End Property

        Public ReadOnly Property TransactionTimeColumn() As DataColumn
            Get
                Return Me.Columns("TransactionTime")
            End Get
        End Property

        Public ReadOnly Property IsAddMoneyColumn() As DataColumn
            Get
                Return Me.Columns("IsAddMoney")
            End Get
        End Property

        Public ReadOnly Property VoucherIDColumn() As DataColumn
            Get
                Return Me.Columns("VoucherID")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on each call, so there is no
        ''' column field to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrTransactionHoldEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTransactionHoldEntry)
        End Function

    End Class

    Partial Friend Class clsDrTransactionHoldEntry

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTransactionHoldEntry = CType(Me.Table, clsDtTransactionHoldEntry)
        End Sub

    End Class

End Class
