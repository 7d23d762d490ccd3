Partial Friend NotInheritable Class clsDbGlobalRequestlog

    Partial Friend Class clsDtGlobalRequestlog
        Inherits TypedTableBase(Of clsDrGlobalRequestlog)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrGlobalRequestlog.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "GlobalRequestlog"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrGlobalRequestlog(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrGlobalRequestlog)
        End Function

    End Class

    Partial Friend Class clsDrGlobalRequestlog
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single GlobalRequestlog table, so Fill(ds, "GlobalRequestlog") loads typed rows into it.
''' </summary>
Friend Class clsDsGlobalRequestlog
    Inherits DataSet

    Private dtGlobalRequestlog As clsDbGlobalRequestlog.clsDtGlobalRequestlog

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "GlobalRequestlog"
        Me.dtGlobalRequestlog = New clsDbGlobalRequestlog.clsDtGlobalRequestlog()
        MyBase.Tables.Add(Me.dtGlobalRequestlog)
    End Sub

End Class
