Partial Friend NotInheritable Class clsDbDepartment

    Partial Friend Class clsDtDepartment
        Inherits TypedTableBase(Of clsDrDepartment)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrDepartment.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Department"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrDepartment(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDepartment)
        End Function

    End Class

    Partial Friend Class clsDrDepartment
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Department table, so Fill(ds, "Department") loads typed rows into it.
''' </summary>
Friend Class clsDsDepartment
    Inherits DataSet

    Private dtDepartment As clsDbDepartment.clsDtDepartment

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Department"
        Me.dtDepartment = New clsDbDepartment.clsDtDepartment()
        MyBase.Tables.Add(Me.dtDepartment)
    End Sub

End Class
