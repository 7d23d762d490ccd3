''' <summary>
''' The DataSet the clsDbNORLELIA_ChangedTenders GetDataSet functions fill. Fill adds the
''' [NORLELIA_ChangedTenders] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsNORLELIA_ChangedTenders
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsNORLELIA_ChangedTenders"
    End Sub

End Class
