Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry

    ''' <summary>
    ''' Typed table for [PhysicalInventoryEntry]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtPhysicalInventoryEntry
        Inherits TypedTableBase(Of clsDrPhysicalInventoryEntry)

        Public Sub New()
            MyBase.New()
            Me.TableName = "PhysicalInventoryEntry"
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
        ''' The source table must belong to a DataSet, because its DataSet settings are read
        ''' unguarded. CaseSensitive, Locale and Namespace are copied only when they differ from
        ''' that DataSet's. Otherwise this table keeps its own values.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name rather than by reference.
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
        ''' The column properties look their columns up by name on every call, so there are no
        ''' column fields to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPhysicalInventoryEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPhysicalInventoryEntry)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtPhysicalInventoryEntry.
    ''' </summary>
    Partial Friend Class clsDrPhysicalInventoryEntry
        Inherits DataRow

        Private m_dtPhysicalInventoryEntry As clsDtPhysicalInventoryEntry

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtPhysicalInventoryEntry, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPhysicalInventoryEntry = CType(Me.Table, clsDtPhysicalInventoryEntry)
        End Sub

    End Class

    Friend Class clsDtPhysicalInventoryEntryRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrPhysicalInventoryEntry

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrPhysicalInventoryEntry, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPhysicalInventoryEntry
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
