''' <summary>
''' Holds the single ShippingService table, so that Fill(ds, "ShippingService")
''' loads its rows as clsDrShippingService.
''' </summary>
Friend Class clsDsShippingService
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "ShippingService"
        MyBase.Tables.Add(New clsDbShippingService.clsDtShippingService())
    End Sub

End Class
