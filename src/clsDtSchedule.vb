Partial Friend NotInheritable Class clsDbSchedule

    ''' <summary>
    ''' Typed table for [Schedule]; every row it holds is a
    ''' clsDrSchedule.
    ''' </summary>
    Friend Class clsDtSchedule
        Inherits TypedTableBase(Of clsDrSchedule)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Schedule"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrSchedule(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrSchedule)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtSchedule.
    ''' </summary>
    Friend Class clsDrSchedule
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Schedule table, so that Fill(ds, "Schedule")
''' loads its rows as clsDrSchedule.
''' </summary>
Friend Class clsDsSchedule
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Schedule"
        MyBase.Tables.Add(New clsDbSchedule.clsDtSchedule())
    End Sub

End Class
