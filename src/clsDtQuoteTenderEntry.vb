Partial Friend NotInheritable Class clsDbQuoteTenderEntry

    ''' <summary>
    ''' Typed table for [QuoteTenderEntry]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtQuoteTenderEntry
        Inherits TypedTableBase(Of clsDrQuoteTenderEntry)

        Public Sub New()
            MyBase.New()
            Me.TableName = "QuoteTenderEntry"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrQuoteTenderEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrQuoteTenderEntry)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtQuoteTenderEntry.
    ''' </summary>
    Partial Friend Class clsDrQuoteTenderEntry
        Inherits DataRow

        Private m_dtQuoteTenderEntry As clsDtQuoteTenderEntry

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtQuoteTenderEntry, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtQuoteTenderEntry = CType(Me.Table, clsDtQuoteTenderEntry)
        End Sub

    End Class

End Class

''' <summary>
''' The DataSet the clsDbQuoteTenderEntry GetDataSet functions fill. Fill adds the
''' [QuoteTenderEntry] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsQuoteTenderEntry
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsQuoteTenderEntry"
    End Sub

End Class
