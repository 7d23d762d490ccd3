Partial Friend NotInheritable Class clsDbHQMessage

    Partial Friend Class clsDtHQMessage

        Public Sub New()
            MyBase.New()
            Me.TableName = "HQMessage"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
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

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
            End Get
        End Property

        Public ReadOnly Property TitleColumn() As DataColumn
            Get
                Return Me.m_dcTitle
            End Get
        End Property

    End Class

End Class
