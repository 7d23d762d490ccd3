Partial Friend NotInheritable Class clsDbRR_LoginAlias

    ''' <summary>
    ''' Typed table for [RR_LoginAlias]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtRR_LoginAlias
        Inherits TypedTableBase(Of clsDrRR_LoginAlias)

        Public Sub New()
            MyBase.New()
            Me.TableName = "RR_LoginAlias"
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

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.Columns("ID")
            End Get
        End Property

        Public ReadOnly Property LoginIDColumn() As DataColumn
            Get
                Return Me.Columns("LoginID")
            End Get
        End Property

        Public ReadOnly Property SIDColumn() As DataColumn
            Get
                Return Me.Columns("SID")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on every call, so there are no
        ''' column fields to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrRR_LoginAlias(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrRR_LoginAlias)
        End Function

    End Class

    Partial Friend Class clsDrRR_LoginAlias

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtRR_LoginAlias, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtRR_LoginAlias = CType(Me.Table, clsDtRR_LoginAlias)
        End Sub

    End Class

End Class
