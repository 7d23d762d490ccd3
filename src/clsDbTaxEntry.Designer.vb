Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbTaxEntry
    Inherits Object

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Friend Class clsDtTaxEntry
        Inherits Global.System.Data.TypedTableBase(Of clsDrTaxEntry)

        Private m_dcStoreID As Global.System.Data.DataColumn

        Private m_dcID As Global.System.Data.DataColumn

        Private m_dcTaxID As Global.System.Data.DataColumn

        Private m_dcTransactionNumber As Global.System.Data.DataColumn

        Private m_dcTax As Global.System.Data.DataColumn

        Private m_dcTaxableAmount As Global.System.Data.DataColumn

        Private m_dcDBTimeStamp As Global.System.Data.DataColumn

        Private m_dcTransactionEntryID As Global.System.Data.DataColumn

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTaxEntry
            Get
                Return CType(Me.Rows(index), clsDrTaxEntry)
            End Get
        End Property

        Public Event TaxEntryRowChanging As TaxEntryRowChangeEventHandler

        Public Event TaxEntryRowChanged As TaxEntryRowChangeEventHandler

        Public Event TaxEntryRowDeleting As TaxEntryRowChangeEventHandler

        Public Event TaxEntryRowDeleted As TaxEntryRowChangeEventHandler

        Public Overloads Sub AddTaxEntryRow(ByVal row As clsDrTaxEntry)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddTaxEntryRow(ByVal StoreID As Integer, ByVal ID As Integer, ByVal TaxID As Integer, ByVal TransactionNumber As Integer, ByVal Tax As Decimal, ByVal TaxableAmount As Decimal, ByVal TransactionEntryID As Integer) As clsDrTaxEntry
            Dim rowclsDrTaxEntry As clsDrTaxEntry = CType(Me.NewRow, clsDrTaxEntry)
            Dim columnValuesArray() As Object = New Object() {StoreID, ID, TaxID, TransactionNumber, Tax, TaxableAmount, Nothing, TransactionEntryID}
            rowclsDrTaxEntry.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrTaxEntry)
            Return rowclsDrTaxEntry
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtTaxEntry = CType(MyBase.Clone, clsDtTaxEntry)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtTaxEntry()
        End Function

        Friend Sub InitVars()
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcTaxID = MyBase.Columns("TaxID")
            Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
            Me.m_dcTax = MyBase.Columns("Tax")
            Me.m_dcTaxableAmount = MyBase.Columns("TaxableAmount")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTransactionEntryID = MyBase.Columns("TransactionEntryID")
        End Sub

        Private Sub InitClass()
            Me.m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcTaxID = New Global.System.Data.DataColumn("TaxID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTaxID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxID)
            Me.m_dcTransactionNumber = New Global.System.Data.DataColumn("TransactionNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTransactionNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransactionNumber)
            Me.m_dcTax = New Global.System.Data.DataColumn("Tax", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTax.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTax)
            Me.m_dcTaxableAmount = New Global.System.Data.DataColumn("TaxableAmount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTaxableAmount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxableAmount)
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTransactionEntryID = New Global.System.Data.DataColumn("TransactionEntryID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTransactionEntryID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransactionEntryID)
        End Sub

        Public Function NewTaxEntryRow() As clsDrTaxEntry
            Return CType(Me.NewRow, clsDrTaxEntry)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrTaxEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrTaxEntry)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TaxEntryRowChanged(Me, New clsDtTaxEntryRowChangeEventArgs(CType(e.Row, clsDrTaxEntry), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TaxEntryRowChanging(Me, New clsDtTaxEntryRowChangeEventArgs(CType(e.Row, clsDrTaxEntry), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TaxEntryRowDeleted(Me, New clsDtTaxEntryRowChangeEventArgs(CType(e.Row, clsDrTaxEntry), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TaxEntryRowDeleting(Me, New clsDtTaxEntryRowChangeEventArgs(CType(e.Row, clsDrTaxEntry), e.Action))
        End Sub

        Public Sub RemoveTaxEntryRow(ByVal row As clsDrTaxEntry)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub TaxEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTaxEntryRowChangeEventArgs)

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrTaxEntry
        Inherits Global.System.Data.DataRow

        Private m_dtTaxEntry As clsDtTaxEntry

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTaxEntry = CType(Me.Table, clsDtTaxEntry)
        End Sub

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtTaxEntry.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaxEntry.StoreIDColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtTaxEntry.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaxEntry.IDColumn) = value
            End Set
        End Property

        Public Property TaxID() As Integer
            Get
                Return CType(Me(Me.m_dtTaxEntry.TaxIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaxEntry.TaxIDColumn) = value
            End Set
        End Property

        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(Me.m_dtTaxEntry.TransactionNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaxEntry.TransactionNumberColumn) = value
            End Set
        End Property

        Public Property Tax() As Decimal
            Get
                Return CType(Me(Me.m_dtTaxEntry.TaxColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTaxEntry.TaxColumn) = value
            End Set
        End Property

        Public Property TaxableAmount() As Decimal
            Get
                Return CType(Me(Me.m_dtTaxEntry.TaxableAmountColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTaxEntry.TaxableAmountColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtTaxEntry.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtTaxEntry.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTaxEntry.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtTaxEntry.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TransactionEntryID() As Integer
            Get
                Return CType(Me(Me.m_dtTaxEntry.TransactionEntryIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaxEntry.TransactionEntryIDColumn) = value
            End Set
        End Property

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtTaxEntryRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrTaxEntry

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrTaxEntry, ByVal action As Global.System.Data.DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTaxEntry
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class

End Class
