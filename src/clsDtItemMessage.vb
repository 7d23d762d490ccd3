Partial Friend NotInheritable Class clsDbItemMessage

    Partial Friend Class clsDtItemMessage
        Inherits TypedTableBase(Of clsDrItemMessage)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrItemMessage.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "ItemMessage"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrItemMessage(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrItemMessage)
        End Function

    End Class

    Partial Friend Class clsDrItemMessage
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single ItemMessage table, so Fill(ds, "ItemMessage") loads typed rows into it.
''' </summary>
Friend Class clsDsItemMessage
    Inherits DataSet

    Private dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "ItemMessage"
        Me.dtItemMessage = New clsDbItemMessage.clsDtItemMessage()
        MyBase.Tables.Add(Me.dtItemMessage)
    End Sub

End Class
