Partial Friend NotInheritable Class clsDbOrderEntry

    ''' <summary>
    ''' Typed table for [OrderEntry]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtOrderEntry
        Inherits TypedTableBase(Of clsDrOrderEntry)

        Public Sub New()
            MyBase.New()
            Me.TableName = "OrderEntry"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrOrderEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrOrderEntry)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtOrderEntry.
    ''' </summary>
    Partial Friend Class clsDrOrderEntry
        Inherits DataRow

        Private m_dtOrderEntry As clsDtOrderEntry

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtOrderEntry, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtOrderEntry = CType(Me.Table, clsDtOrderEntry)
        End Sub

    End Class

End Class

''' <summary>
''' The DataSet the clsDbOrderEntry GetDataSet functions fill. Fill adds the
''' [OrderEntry] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsOrderEntry
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsOrderEntry"
    End Sub

End Class
