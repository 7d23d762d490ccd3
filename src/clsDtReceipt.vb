Partial Friend NotInheritable Class clsDbReceipt

    ''' <summary>
    ''' Typed table for [Receipt]; every row it holds is a
    ''' clsDrReceipt.
    ''' </summary>
    Friend Class clsDtReceipt
        Inherits TypedTableBase(Of clsDrReceipt)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Receipt"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrReceipt(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrReceipt)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtReceipt.
    ''' </summary>
    Friend Class clsDrReceipt
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Receipt table, so that Fill(ds, "Receipt")
''' loads its rows as clsDrReceipt.
''' </summary>
Friend Class clsDsReceipt
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Receipt"
        MyBase.Tables.Add(New clsDbReceipt.clsDtReceipt())
    End Sub

End Class
