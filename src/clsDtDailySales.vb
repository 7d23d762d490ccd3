Partial Friend NotInheritable Class clsDbDailySales

    Partial Friend Class clsDtDailySales
        Inherits TypedTableBase(Of clsDrDailySales)

        Private m_dcID As DataColumn
        Private m_dcDate As DataColumn
        Private m_dcType As DataColumn
        Private m_dcTypeID As DataColumn
        Private m_dcTotal As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcStoreID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "DailySales"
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

        Public ReadOnly Property DateColumn() As DataColumn
            Get
                Return Me.m_dcDate
            End Get
        End Property

        Public ReadOnly Property TypeColumn() As DataColumn
            Get
                Return Me.m_dcType
            End Get
        End Property

        Public ReadOnly Property TypeIDColumn() As DataColumn
            Get
                Return Me.m_dcTypeID
            End Get
        End Property

        Public ReadOnly Property TotalColumn() As DataColumn
            Get
                Return Me.m_dcTotal
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcDate = MyBase.Columns("Date")
            Me.m_dcType = MyBase.Columns("Type")
            Me.m_dcTypeID = MyBase.Columns("TypeID")
            Me.m_dcTotal = MyBase.Columns("Total")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
        End Sub

        ''' <summary>
        ''' The columns follow the SELECT order, so Fill puts each value into its typed column.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcDate = New DataColumn("Date", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDate)
            Me.m_dcType = New DataColumn("Type", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcType)
            Me.m_dcTypeID = New DataColumn("TypeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcTypeID)
            Me.m_dcTotal = New DataColumn("Total", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcTotal)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStoreID)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrDailySales(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDailySales)
        End Function

    End Class

End Class
