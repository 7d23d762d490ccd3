''' <summary>
''' Holds the single DORREZO_ItemClass table, so Fill(ds, "DORREZO_ItemClass") loads typed rows into it.
''' </summary>
Friend Class clsDsDORREZO_ItemClass
    Inherits DataSet

    Private dtDORREZO_ItemClass As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "DORREZO_ItemClass"
        Me.dtDORREZO_ItemClass = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass()
        MyBase.Tables.Add(Me.dtDORREZO_ItemClass)
    End Sub

End Class
