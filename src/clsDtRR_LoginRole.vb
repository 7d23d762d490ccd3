Partial Friend NotInheritable Class clsDbRR_LoginRole

    ''' <summary>
    ''' Typed table for [RR_LoginRole]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtRR_LoginRole
        Inherits TypedTableBase(Of clsDrRR_LoginRole)

        Public Sub New()
            MyBase.New()
            Me.TableName = "RR_LoginRole"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrRR_LoginRole(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrRR_LoginRole)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtRR_LoginRole.
    ''' </summary>
    Partial Friend Class clsDrRR_LoginRole
        Inherits DataRow

        Private m_dtRR_LoginRole As clsDtRR_LoginRole

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtRR_LoginRole, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtRR_LoginRole = CType(Me.Table, clsDtRR_LoginRole)
        End Sub

    End Class

End Class

''' <summary>
''' The DataSet the clsDbRR_LoginRole GetDataSet functions fill. Fill adds the
''' [RR_LoginRole] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsRR_LoginRole
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsRR_LoginRole"
    End Sub

End Class
