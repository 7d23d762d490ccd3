Partial Friend NotInheritable Class clsDbMacro

    Partial Friend Class clsDtMacro
        Inherits TypedTableBase(Of clsDrMacro)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrMacro.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Macro"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrMacro(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrMacro)
        End Function

    End Class

    Partial Friend Class clsDrMacro
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Macro table, so Fill(ds, "Macro") loads typed rows into it.
''' </summary>
Friend Class clsDsMacro
    Inherits DataSet

    Private dtMacro As clsDbMacro.clsDtMacro

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Macro"
        Me.dtMacro = New clsDbMacro.clsDtMacro()
        MyBase.Tables.Add(Me.dtMacro)
    End Sub

End Class
