Partial Friend NotInheritable Class clsDbMacroEvent

    Partial Friend Class clsDtMacroEvent

        Public Sub New()
            MyBase.New()
            Me.TableName = "MacroEvent"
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

        Public ReadOnly Property MacroIDColumn() As DataColumn
            Get
                Return Me.m_dcMacroID
            End Get
        End Property

        Public ReadOnly Property MessageColumn() As DataColumn
            Get
                Return Me.m_dcMessage
            End Get
        End Property

        Public ReadOnly Property ParamLColumn() As DataColumn
            Get
                Return Me.m_dcParamL
            End Get
        End Property

        Public ReadOnly Property ParamHColumn() As DataColumn
            Get
                Return Me.m_dcParamH
            End Get
        End Property

        Public ReadOnly Property TimeColumn() As DataColumn
            Get
                Return Me.m_dcTime
            End Get
        End Property

        Public ReadOnly Property hWndColumn() As DataColumn
            Get
                Return Me.m_dchWnd
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

    End Class

End Class
