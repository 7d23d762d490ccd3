Partial Friend NotInheritable Class clsDbPurchaseOrderEntryDetail

    ''' <summary>
    ''' Typed table for [PurchaseOrderEntryDetail]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtPurchaseOrderEntryDetail
        Inherits TypedTableBase(Of clsDrPurchaseOrderEntryDetail)

        Public Sub New()
            MyBase.New()
            Me.TableName = "PurchaseOrderEntryDetail"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPurchaseOrderEntryDetail(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPurchaseOrderEntryDetail)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtPurchaseOrderEntryDetail.
    ''' </summary>
    Partial Friend Class clsDrPurchaseOrderEntryDetail
        Inherits DataRow

        Private m_dtPurchaseOrderEntryDetail As clsDtPurchaseOrderEntryDetail

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtPurchaseOrderEntryDetail, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPurchaseOrderEntryDetail = CType(Me.Table, clsDtPurchaseOrderEntryDetail)
        End Sub

    End Class

End Class

''' <summary>
''' The DataSet the clsDbPurchaseOrderEntryDetail GetDataSet functions fill. Fill adds the
''' [PurchaseOrderEntryDetail] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsPurchaseOrderEntryDetail
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsPurchaseOrderEntryDetail"
    End Sub

End Class
