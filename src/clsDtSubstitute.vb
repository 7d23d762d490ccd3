Partial Friend NotInheritable Class clsDbSubstitute

    ''' <summary>
    ''' Typed table for [Substitute]; every row it holds is a
    ''' clsDrSubstitute.
    ''' </summary>
    Friend Class clsDtSubstitute
        Inherits TypedTableBase(Of clsDrSubstitute)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Substitute"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrSubstitute(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrSubstitute)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtSubstitute.
    ''' </summary>
    Friend Class clsDrSubstitute
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Substitute table, so that Fill(ds, "Substitute")
''' loads its rows as clsDrSubstitute.
''' </summary>
Friend Class clsDsSubstitute
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Substitute"
        MyBase.Tables.Add(New clsDbSubstitute.clsDtSubstitute())
    End Sub

End Class
