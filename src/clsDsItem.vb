''' <summary>
''' Holds the single Item table, so Fill(ds, "Item") loads typed rows into it.
''' </summary>
Friend Class clsDsItem
    Inherits DataSet

    Private dtItem As clsDbItem.clsDtItem

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "Item"
        Me.dtItem = New clsDbItem.clsDtItem()
        MyBase.Tables.Add(Me.dtItem)
    End Sub

End Class
