Partial Friend NotInheritable Class clsDbRR_User

    ''' <summary>
    ''' Typed table for [RR_User]; every row it holds is a
    ''' clsDrRR_User.
    ''' </summary>
    Friend Class clsDtRR_User
        Inherits TypedTableBase(Of clsDrRR_User)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "RR_User"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrRR_User(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrRR_User)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtRR_User.
    ''' </summary>
    Friend Class clsDrRR_User
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single RR_User table, so that Fill(ds, "RR_User")
''' loads its rows as clsDrRR_User.
''' </summary>
Friend Class clsDsRR_User
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "RR_User"
        MyBase.Tables.Add(New clsDbRR_User.clsDtRR_User())
    End Sub

End Class
