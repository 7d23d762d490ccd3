''' <summary>
''' Holds the single AccountReceivable table, so Fill(ds, "AccountReceivable") loads typed rows into it.
''' </summary>
Friend Class clsDsAccountReceivable
    Inherits DataSet

    Private dtAccountReceivable As clsDbAccountReceivable.clsDtAccountReceivable

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "AccountReceivable"
        Me.dtAccountReceivable = New clsDbAccountReceivable.clsDtAccountReceivable()
        MyBase.Tables.Add(Me.dtAccountReceivable)
    End Sub

End Class
