Partial Friend NotInheritable Class clsDbPOH_ReqBatch

    Partial Friend Class clsDtPOH_ReqBatch

        Public Sub New()
            MyBase.New()
            Me.TableName = "POH_ReqBatch"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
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

        Public ReadOnly Property CodeColumn() As DataColumn
            Get
                Return Me.m_dcCode
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property InactiveColumn() As DataColumn
            Get
                Return Me.m_dcInactive
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Me.m_dcName
            End Get
        End Property

    End Class

End Class
