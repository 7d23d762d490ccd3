Partial Friend NotInheritable Class clsDbTimeCard

    Partial Friend Class clsDtTimeCard

        Public Event TimeCardRowDeleting As TimeCardRowChangeEventHandler
        Public Event TimeCardRowDeleted As TimeCardRowChangeEventHandler

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list, and the column properties
        ''' find them by name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TimeCard"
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

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.Columns("StoreID")
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.Columns("ID")
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.Columns("CashierID")
            End Get
        End Property

        Public ReadOnly Property RegisterIDColumn() As DataColumn
            Get
                Return Me.Columns("RegisterID")
            End Get
        End Property

        Public ReadOnly Property TimeInColumn() As DataColumn
            Get
                Return Me.Columns("TimeIn")
            End Get
        End Property

        Public ReadOnly Property TimeOutColumn() As DataColumn
            Get
                Return Me.Columns("TimeOut")
            End Get
        End Property

        Public ReadOnly Property HoursColumn() As DataColumn
            Get
                Return Me.Columns("Hours")
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.Columns("DBTimeStamp")
            End Get
        End Property

        Public ReadOnly Property CashierProfileColumn() As DataColumn
            Get
                Return Me.Columns("CashierProfile")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on each call, so there is no
        ''' column field to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrTimeCard(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTimeCard)
        End Function

    End Class

End Class
