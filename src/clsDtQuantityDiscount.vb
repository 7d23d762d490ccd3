Partial Friend NotInheritable Class clsDbQuantityDiscount

    ''' <summary>
    ''' Typed table for [QuantityDiscount]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtQuantityDiscount
        Inherits TypedTableBase(Of clsDrQuantityDiscount)

        Public Sub New()
            MyBase.New()
            Me.TableName = "QuantityDiscount"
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

        Public ReadOnly Property PercentOffPrice1AColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice1A")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice1BColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice1B")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice1CColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice1C")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice1Column() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice1")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice2AColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice2A")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice2BColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice2B")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice2CColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice2C")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice2Column() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice2")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice3AColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice3A")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice3BColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice3B")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice3CColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice3C")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice3Column() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice3")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice4AColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice4A")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice4BColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice4B")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice4CColumn() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice4C")
            End Get
        End Property

        Public ReadOnly Property PercentOffPrice4Column() As DataColumn
            Get
                Return Me.Columns("PercentOffPrice4")
            End Get
        End Property

        Public ReadOnly Property TypeColumn() As DataColumn
            Get
                Return Me.Columns("Type")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on every call, so there are no
        ''' column fields to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrQuantityDiscount(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrQuantityDiscount)
        End Function

    End Class

    Partial Friend Class clsDrQuantityDiscount

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtQuantityDiscount, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtQuantityDiscount = CType(Me.Table, clsDtQuantityDiscount)
        End Sub

    End Class

End Class
