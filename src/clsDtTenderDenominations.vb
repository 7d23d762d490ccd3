Partial Friend NotInheritable Class clsDbTenderDenominations

    ''' <summary>
    ''' Typed table for [TenderDenominations]; every row it holds is a
    ''' clsDrTenderDenominations.
    ''' </summary>
    Friend Class clsDtTenderDenominations
        Inherits TypedTableBase(Of clsDrTenderDenominations)

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list, and the column properties
        ''' find them by name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TenderDenominations"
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
            Return New clsDrTenderDenominations(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTenderDenominations)
        End Function

    End Class

    Partial Friend Class clsDrTenderDenominations

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTenderDenominations = CType(Me.Table, clsDtTenderDenominations)
        End Sub

    End Class

End Class
