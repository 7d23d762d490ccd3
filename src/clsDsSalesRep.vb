''' <summary>
''' Holds the single SalesRep table, so Fill(ds, "SalesRep") loads typed rows into it.
''' </summary>
Friend Class clsDsSalesRep
    Inherits DataSet

    Private dtSalesRep As clsDbSalesRep.clsDtSalesRep

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "SalesRep"
        Me.dtSalesRep = New clsDbSalesRep.clsDtSalesRep()
        MyBase.Tables.Add(Me.dtSalesRep)
    End Sub

End Class
