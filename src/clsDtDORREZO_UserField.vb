Partial Friend NotInheritable Class clsDbDORREZO_UserField

    Partial Friend Class clsDtDORREZO_UserField
        Inherits TypedTableBase(Of clsDrDORREZO_UserField)

        Private m_dcNumber As DataColumn
        Private m_dcName As DataColumn
        Private m_dcFType As DataColumn
        Private m_dcLength As DataColumn
        Private m_dcFormat As DataColumn
        Private m_dcFormat1 As DataColumn
        Private m_dcFormat2 As DataColumn
        Private m_dcListValues As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "DORREZO_UserField"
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

        Public ReadOnly Property NumberColumn() As DataColumn
            Get
                Return Me.m_dcNumber
            End Get
        End Property

        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Me.m_dcName
            End Get
        End Property

        Public ReadOnly Property FTypeColumn() As DataColumn
            Get
                Return Me.m_dcFType
            End Get
        End Property

        Public ReadOnly Property LengthColumn() As DataColumn
            Get
                Return Me.m_dcLength
            End Get
        End Property

        Public ReadOnly Property FormatColumn() As DataColumn
            Get
                Return Me.m_dcFormat
            End Get
        End Property

        Public ReadOnly Property Format1Column() As DataColumn
            Get
                Return Me.m_dcFormat1
            End Get
        End Property

        Public ReadOnly Property Format2Column() As DataColumn
            Get
                Return Me.m_dcFormat2
            End Get
        End Property

        Public ReadOnly Property ListValuesColumn() As DataColumn
            Get
                Return Me.m_dcListValues
            End Get
        End Property

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcNumber = MyBase.Columns("Number")
            Me.m_dcName = MyBase.Columns("Name")
            Me.m_dcFType = MyBase.Columns("FType")
            Me.m_dcLength = MyBase.Columns("Length")
            Me.m_dcFormat = MyBase.Columns("Format")
            Me.m_dcFormat1 = MyBase.Columns("Format1")
            Me.m_dcFormat2 = MyBase.Columns("Format2")
            Me.m_dcListValues = MyBase.Columns("ListValues")
        End Sub

        ''' <summary>
        ''' The columns follow the SELECT order, so Fill puts each value into its typed column.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcNumber = New DataColumn("Number", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcNumber)
            Me.m_dcName = New DataColumn("Name", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcName)
            Me.m_dcFType = New DataColumn("FType", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcFType)
            Me.m_dcLength = New DataColumn("Length", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLength)
            Me.m_dcFormat = New DataColumn("Format", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcFormat)
            Me.m_dcFormat1 = New DataColumn("Format1", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcFormat1)
            Me.m_dcFormat2 = New DataColumn("Format2", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcFormat2)
            Me.m_dcListValues = New DataColumn("ListValues", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcListValues)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrDORREZO_UserField(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDORREZO_UserField)
        End Function

    End Class

    Partial Friend Class clsDrDORREZO_UserField
        ''' <summary>
        ''' The row caches its table for column lookups. NewRowFromBuilder ensures the table is
        ''' always clsDtDORREZO_UserField.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtDORREZO_UserField = CType(Me.Table, clsDtDORREZO_UserField)
        End Sub

    End Class

End Class
