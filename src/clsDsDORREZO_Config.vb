''' <summary>
''' Holds the single DORREZO_Config table, so Fill(ds, "DORREZO_Config") loads typed rows into it.
''' </summary>
Friend Class clsDsDORREZO_Config
    Inherits DataSet

    Private dtDORREZO_Config As clsDbDORREZO_Config.clsDtDORREZO_Config

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "DORREZO_Config"
        Me.dtDORREZO_Config = New clsDbDORREZO_Config.clsDtDORREZO_Config()
        MyBase.Tables.Add(Me.dtDORREZO_Config)
    End Sub

End Class
