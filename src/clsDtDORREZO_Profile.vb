Partial Friend NotInheritable Class clsDbDORREZO_Profile

    Partial Friend Class clsDtDORREZO_Profile
        Inherits TypedTableBase(Of clsDrDORREZO_Profile)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrDORREZO_Profile.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "DORREZO_Profile"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrDORREZO_Profile(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDORREZO_Profile)
        End Function

    End Class

    Partial Friend Class clsDrDORREZO_Profile
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single DORREZO_Profile table, so Fill(ds, "DORREZO_Profile") loads typed rows into it.
''' </summary>
Friend Class clsDsDORREZO_Profile
    Inherits DataSet

    Private dtDORREZO_Profile As clsDbDORREZO_Profile.clsDtDORREZO_Profile

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "DORREZO_Profile"
        Me.dtDORREZO_Profile = New clsDbDORREZO_Profile.clsDtDORREZO_Profile()
        MyBase.Tables.Add(Me.dtDORREZO_Profile)
    End Sub

End Class
