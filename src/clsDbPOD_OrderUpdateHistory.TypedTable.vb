Partial Friend NotInheritable Class clsDbPOD_OrderUpdateHistory

    Partial Friend Class clsDtPOD_OrderUpdateHistory

        Public Sub New()
            MyBase.New()
            Me.TableName = "POD_OrderUpdateHistory"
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

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.Columns("LastUpdated")
            End Get
        End Property

        Public ReadOnly Property RMSIDColumn() As DataColumn
            Get
                Return Me.Columns("RMSID")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on every call, so there are no
        ''' column fields to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPOD_OrderUpdateHistory(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPOD_OrderUpdateHistory)
        End Function

    End Class

End Class
