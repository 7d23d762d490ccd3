Partial Friend NotInheritable Class clsDbShipTo

    ''' <summary>
    ''' Typed table for [ShipTo]; every row it holds is a
    ''' clsDrShipTo.
    ''' </summary>
    Friend Class clsDtShipTo
        Inherits TypedTableBase(Of clsDrShipTo)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "ShipTo"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrShipTo(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrShipTo)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtShipTo.
    ''' </summary>
    Friend Class clsDrShipTo
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single ShipTo table, so that Fill(ds, "ShipTo")
''' loads its rows as clsDrShipTo.
''' </summary>
Friend Class clsDsShipTo
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "ShipTo"
        MyBase.Tables.Add(New clsDbShipTo.clsDtShipTo())
    End Sub

End Class
