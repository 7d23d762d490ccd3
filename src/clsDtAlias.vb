Partial Friend NotInheritable Class clsDbAlias

    Partial Friend Class clsDtAlias
        Inherits TypedTableBase(Of clsDrAlias)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrAlias.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Alias"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrAlias(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrAlias)
        End Function

    End Class

    Partial Friend Class clsDrAlias
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Alias table, so Fill(ds, "Alias") loads typed rows into it.
''' </summary>
Friend Class clsDsAlias
    Inherits DataSet

    Private dtAlias As clsDbAlias.clsDtAlias

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Alias"
        Me.dtAlias = New clsDbAlias.clsDtAlias()
        MyBase.Tables.Add(Me.dtAlias)
    End Sub

End Class
