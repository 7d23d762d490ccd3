''' <summary>
''' The DataSet the clsDbRRTouch_LocalLayout GetDataSet functions fill. Fill adds the
''' [RRTouch_LocalLayout] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsRRTouch_LocalLayout
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsRRTouch_LocalLayout"
    End Sub

End Class
