Partial Friend NotInheritable Class clsDbImportEntry

    Partial Friend Class clsDtImportEntry

        Public Sub New()
            MyBase.New()
            Me.TableName = "ImportEntry"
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

        Public ReadOnly Property ImportIDColumn() As DataColumn
            Get
                Return Me.m_dcImportID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property

        Public ReadOnly Property PreviousColumn() As DataColumn
            Get
                Return Me.m_dcPrevious
            End Get
        End Property

        Public ReadOnly Property NewColumn() As DataColumn
            Get
                Return Me.m_dcNew
            End Get
        End Property

        Public ReadOnly Property FieldColumn() As DataColumn
            Get
                Return Me.m_dcField
            End Get
        End Property

        Public ReadOnly Property AdditionalInfoColumn() As DataColumn
            Get
                Return Me.m_dcAdditionalInfo
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public Event ImportEntryRowChanging As ImportEntryRowChangeEventHandler
        Public Event ImportEntryRowChanged As ImportEntryRowChangeEventHandler
        Public Event ImportEntryRowDeleting As ImportEntryRowChangeEventHandler
        Public Event ImportEntryRowDeleted As ImportEntryRowChangeEventHandler

    End Class

End Class
