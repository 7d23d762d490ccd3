Partial Friend NotInheritable Class clsDbVoucher

    ''' <summary>
    ''' Typed table for [Voucher]; every row it holds is a
    ''' clsDrVoucher.
    ''' </summary>
    Friend Class clsDtVoucher
        Inherits TypedTableBase(Of clsDrVoucher)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Voucher"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrVoucher(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrVoucher)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtVoucher.
    ''' </summary>
    Friend Class clsDrVoucher
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Voucher table, so that Fill(ds, "Voucher")
''' loads its rows as clsDrVoucher.
''' </summary>
Friend Class clsDsVoucher
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Voucher"
        MyBase.Tables.Add(New clsDbVoucher.clsDtVoucher())
    End Sub

End Class
