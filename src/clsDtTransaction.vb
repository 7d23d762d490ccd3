Partial Friend NotInheritable Class clsDbTransaction

    Partial Friend Class clsDtTransaction

        Public Sub New()
            MyBase.New()
            Me.TableName = "Transaction"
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

        Public ReadOnly Property ShipToIDColumn() As DataColumn
            Get
                Return Me.m_dcShipToID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property TransactionNumberColumn() As DataColumn
            Get
                Return Me.m_dcTransactionNumber
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property TimeColumn() As DataColumn
            Get
                Return Me.m_dcTime
            End Get
        End Property

        Public ReadOnly Property CustomerIDColumn() As DataColumn
            Get
                Return Me.m_dcCustomerID
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property TotalColumn() As DataColumn
            Get
                Return Me.m_dcTotal
            End Get
        End Property

        Public ReadOnly Property SalesTaxColumn() As DataColumn
            Get
                Return Me.m_dcSalesTax
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
            End Get
        End Property

        Public ReadOnly Property ReferenceNumberColumn() As DataColumn
            Get
                Return Me.m_dcReferenceNumber
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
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

        Public ReadOnly Property RecallIDColumn() As DataColumn
            Get
                Return Me.m_dcRecallID
            End Get
        End Property

        Public ReadOnly Property RecallTypeColumn() As DataColumn
            Get
                Return Me.m_dcRecallType
            End Get
        End Property

        Public ReadOnly Property MRSUploadedColumn() As DataColumn
            Get
                Return Me.m_dcMRSUploaded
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

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTransaction
            Get
                Return CType(Me.Rows(index), clsDrTransaction)
            End Get
        End Property

        Public Overloads Sub AddTransactionRow(ByVal row As clsDrTransaction)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The values go by position in the column order of InitClass; DBTimeStamp gets Nothing,
        ''' which leaves it DBNull.
        ''' </summary>
        Public Overloads Function AddTransactionRow(ByVal ShipToID As Integer, ByVal StoreID As Integer, ByVal TransactionNumber As Integer, ByVal BatchNumber As Integer, ByVal Time As Date, ByVal CustomerID As Integer, ByVal CashierID As Integer, ByVal Total As Decimal, ByVal SalesTax As Decimal, ByVal Comment As String, ByVal ReferenceNumber As String, ByVal Status As Integer, ByVal ExchangeID As Integer, ByVal ChannelType As Integer, ByVal RecallID As Integer, ByVal RecallType As Integer, ByVal MRSUploaded As Boolean) As clsDrTransaction
            Dim rowTransaction As clsDrTransaction = CType(Me.NewRow, clsDrTransaction)
            Dim columnValuesArray() As Object = New Object() {ShipToID, StoreID, TransactionNumber, BatchNumber, Time, CustomerID, CashierID, Total, SalesTax, Comment, ReferenceNumber, Nothing, Status, ExchangeID, ChannelType, RecallID, RecallType, MRSUploaded}
            rowTransaction.ItemArray = columnValuesArray
            Me.Rows.Add(rowTransaction)
            Return rowTransaction
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtTransaction = CType(MyBase.Clone, clsDtTransaction)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtTransaction
        End Function

        ''' <summary>
        ''' Binds the column fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcShipToID = MyBase.Columns("ShipToID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
            Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
            Me.m_dcTime = MyBase.Columns("Time")
            Me.m_dcCustomerID = MyBase.Columns("CustomerID")
            Me.m_dcCashierID = MyBase.Columns("CashierID")
            Me.m_dcTotal = MyBase.Columns("Total")
            Me.m_dcSalesTax = MyBase.Columns("SalesTax")
            Me.m_dcComment = MyBase.Columns("Comment")
            Me.m_dcReferenceNumber = MyBase.Columns("ReferenceNumber")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcStatus = MyBase.Columns("Status")
            Me.m_dcExchangeID = MyBase.Columns("ExchangeID")
            Me.m_dcChannelType = MyBase.Columns("ChannelType")
            Me.m_dcRecallID = MyBase.Columns("RecallID")
            Me.m_dcRecallType = MyBase.Columns("RecallType")
            Me.m_dcMRSUploaded = MyBase.Columns("MRSUploaded")
        End Sub

    End Class

End Class
