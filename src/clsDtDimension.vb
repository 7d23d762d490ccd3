Partial Friend NotInheritable Class clsDbDimension

    Partial Friend Class clsDtDimension
        Inherits TypedTableBase(Of clsDrDimension)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrDimension.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Dimension"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrDimension(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDimension)
        End Function

    End Class

    Partial Friend Class clsDrDimension
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Dimension table, so Fill(ds, "Dimension") loads typed rows into it.
''' </summary>
Friend Class clsDsDimension
    Inherits DataSet

    Private dtDimension As clsDbDimension.clsDtDimension

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Dimension"
        Me.dtDimension = New clsDbDimension.clsDtDimension()
        MyBase.Tables.Add(Me.dtDimension)
    End Sub

End Class
