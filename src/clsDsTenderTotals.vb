''' <summary>
''' Holds the single TenderTotals table, so that Fill(ds, "TenderTotals")
''' loads its rows as clsDrTenderTotals.
''' </summary>
Friend Class clsDsTenderTotals
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "TenderTotals"
        MyBase.Tables.Add(New clsDbTenderTotals.clsDtTenderTotals())
    End Sub

End Class
