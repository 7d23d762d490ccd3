Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry

    ''' <summary>
    ''' Typed table for [TouchScreenKeyboardEntry]; every row it holds is a
    ''' clsDrTouchScreenKeyboardEntry.
    ''' </summary>
    Friend Class clsDtTouchScreenKeyboardEntry
        Inherits TypedTableBase(Of clsDrTouchScreenKeyboardEntry)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TouchScreenKeyboardEntry"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrTouchScreenKeyboardEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTouchScreenKeyboardEntry)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtTouchScreenKeyboardEntry.
    ''' </summary>
    Friend Class clsDrTouchScreenKeyboardEntry
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single TouchScreenKeyboardEntry table, so that Fill(ds, "TouchScreenKeyboardEntry")
''' loads its rows as clsDrTouchScreenKeyboardEntry.
''' </summary>
Friend Class clsDsTouchScreenKeyboardEntry
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "TouchScreenKeyboardEntry"
        MyBase.Tables.Add(New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry())
    End Sub

End Class
