Partial Friend NotInheritable Class clsDbDORREZO_Dimension

    Partial Friend Class clsDtDORREZO_Dimension
        Inherits TypedTableBase(Of clsDrDORREZO_Dimension)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrDORREZO_Dimension.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "DORREZO_Dimension"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrDORREZO_Dimension(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDORREZO_Dimension)
        End Function

    End Class

    Partial Friend Class clsDrDORREZO_Dimension
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single DORREZO_Dimension table, so Fill(ds, "DORREZO_Dimension") loads typed rows into it.
''' </summary>
Friend Class clsDsDORREZO_Dimension
    Inherits DataSet

    Private dtDORREZO_Dimension As clsDbDORREZO_Dimension.clsDtDORREZO_Dimension

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "DORREZO_Dimension"
        Me.dtDORREZO_Dimension = New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension()
        MyBase.Tables.Add(Me.dtDORREZO_Dimension)
    End Sub

End Class
