Partial Friend NotInheritable Class clsDbTaskpad

    ''' <summary>
    ''' Typed table for [Taskpad]; every row it holds is a
    ''' clsDrTaskpad.
    ''' </summary>
    Friend Class clsDtTaskpad
        Inherits TypedTableBase(Of clsDrTaskpad)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list, and the column properties
        ''' find them by name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Taskpad"
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
        ''' The source table must belong to a DataSet, because its DataSet settings are read
        ''' unguarded.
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

        Public ReadOnly Property TaskpadNameColumn() As DataColumn
            Get
                Return Me.Columns("TaskpadName")
            End Get
        End Property

        Public ReadOnly Property LayoutColumn() As DataColumn
            Get
                Return Me.Columns("Layout")
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.Columns("HQID")
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.Columns("DBTimeStamp")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on each call, so there is no
        ''' column field to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrTaskpad(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTaskpad)
        End Function

    End Class

    Partial Friend Class clsDrTaskpad

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTaskpad = CType(Me.Table, clsDtTaskpad)
        End Sub

    End Class

End Class
