Partial Friend NotInheritable Class clsDbVersionHistory

    ''' <summary>
    ''' Typed table for [VersionHistory]; every row it holds is a
    ''' clsDrVersionHistory.
    ''' </summary>
    Friend Class clsDtVersionHistory
        Inherits TypedTableBase(Of clsDrVersionHistory)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "VersionHistory"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrVersionHistory(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrVersionHistory)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtVersionHistory.
    ''' </summary>
    Friend Class clsDrVersionHistory
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single VersionHistory table, so that Fill(ds, "VersionHistory")
''' loads its rows as clsDrVersionHistory.
''' </summary>
Friend Class clsDsVersionHistory
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "VersionHistory"
        MyBase.Tables.Add(New clsDbVersionHistory.clsDtVersionHistory())
    End Sub

End Class
