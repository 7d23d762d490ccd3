Partial Friend NotInheritable Class clsDbRR_AppKey

    ''' <summary>
    ''' Typed table for [RR_AppKey]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtRR_AppKey
        Inherits TypedTableBase(Of clsDrRR_AppKey)

        Public Sub New()
            MyBase.New()
            Me.TableName = "RR_AppKey"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrRR_AppKey(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrRR_AppKey)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtRR_AppKey.
    ''' </summary>
    Partial Friend Class clsDrRR_AppKey
        Inherits DataRow

        Private m_dtRR_AppKey As clsDtRR_AppKey

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtRR_AppKey, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtRR_AppKey = CType(Me.Table, clsDtRR_AppKey)
        End Sub

    End Class

End Class

''' <summary>
''' The DataSet the clsDbRR_AppKey GetDataSet functions fill. Fill adds the
''' [RR_AppKey] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsRR_AppKey
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsRR_AppKey"
    End Sub

End Class
