Partial Friend NotInheritable Class clsDbTaxTotals

    ''' <summary>
    ''' Typed table for [TaxTotals]; every row it holds is a
    ''' clsDrTaxTotals.
    ''' </summary>
    Friend Class clsDtTaxTotals
        Inherits TypedTableBase(Of clsDrTaxTotals)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TaxTotals"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrTaxTotals(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTaxTotals)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtTaxTotals.
    ''' </summary>
    Friend Class clsDrTaxTotals
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single TaxTotals table, so that Fill(ds, "TaxTotals")
''' loads its rows as clsDrTaxTotals.
''' </summary>
Friend Class clsDsTaxTotals
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "TaxTotals"
        MyBase.Tables.Add(New clsDbTaxTotals.clsDtTaxTotals())
    End Sub

End Class
