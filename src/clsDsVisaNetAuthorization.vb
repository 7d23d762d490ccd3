''' <summary>
''' Holds the single VisaNetAuthorization table, so that Fill(ds, "VisaNetAuthorization")
''' loads its rows as clsDrVisaNetAuthorization.
''' </summary>
Friend Class clsDsVisaNetAuthorization
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "VisaNetAuthorization"
        MyBase.Tables.Add(New clsDbVisaNetAuthorization.clsDtVisaNetAuthorization())
    End Sub

End Class
