Partial Friend NotInheritable Class clsDbLimitEntry

    Partial Friend Class clsDtLimitEntry
        Inherits TypedTableBase(Of clsDrLimitEntry)

        ''' <summary>
        ''' The table starts without columns; Fill adds them from the SELECT, and
        ''' NewRowFromBuilder makes each filled row a clsDrLimitEntry.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "LimitEntry"
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The data set calls this after Merge or ReadXml. This table keeps no column fields
        ''' (its columns come from Fill), so there is nothing to rebind.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrLimitEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrLimitEntry)
        End Function

    End Class

    Partial Friend Class clsDrLimitEntry
        Inherits DataRow

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

    Friend Class clsDtLimitEntryRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrLimitEntry

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrLimitEntry, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrLimitEntry
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class

End Class
