Partial Friend NotInheritable Class clsDbMatrixAttributeDisplayOrder

    Partial Friend Class clsDtMatrixAttributeDisplayOrder
        Inherits TypedTableBase(Of clsDrMatrixAttributeDisplayOrder)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrMatrixAttributeDisplayOrder.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "MatrixAttributeDisplayOrder"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrMatrixAttributeDisplayOrder(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrMatrixAttributeDisplayOrder)
        End Function

    End Class

    Partial Friend Class clsDrMatrixAttributeDisplayOrder
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single MatrixAttributeDisplayOrder table, so Fill(ds, "MatrixAttributeDisplayOrder") loads typed rows into it.
''' </summary>
Friend Class clsDsMatrixAttributeDisplayOrder
    Inherits DataSet

    Private dtMatrixAttributeDisplayOrder As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "MatrixAttributeDisplayOrder"
        Me.dtMatrixAttributeDisplayOrder = New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder()
        MyBase.Tables.Add(Me.dtMatrixAttributeDisplayOrder)
    End Sub

End Class
