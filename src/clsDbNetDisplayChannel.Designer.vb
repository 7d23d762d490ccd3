Partial Friend NotInheritable Class clsDbNetDisplayChannel
    Partial Friend Class clsDtNetDisplayChannel
        Inherits System.Data.TypedTableBase(Of clsDrNetDisplayChannel)

        Private m_dcID As System.Data.DataColumn

        Private m_dcName As System.Data.DataColumn

        Private m_dcShowCurrentItem As System.Data.DataColumn

        Private m_dcLastUpdated As System.Data.DataColumn

        Private m_dcDBTimeStamp As System.Data.DataColumn

        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrNetDisplayChannel
            Get
                Return CType(Me.Rows(index), clsDrNetDisplayChannel)
            End Get
        End Property

        Public Event NetDisplayChannelRowChanging As NetDisplayChannelRowChangeEventHandler

        Public Event NetDisplayChannelRowChanged As NetDisplayChannelRowChangeEventHandler

        Public Event NetDisplayChannelRowDeleting As NetDisplayChannelRowChangeEventHandler

        Public Event NetDisplayChannelRowDeleted As NetDisplayChannelRowChangeEventHandler

        Public Overloads Sub AddNetDisplayChannelRow(ByVal row As clsDrNetDisplayChannel)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddNetDisplayChannelRow(ByVal ID As Integer, ByVal Name As String, ByVal ShowCurrentItem As Boolean, ByVal LastUpdated As Date) As clsDrNetDisplayChannel
            Dim rowclsDrNetDisplayChannel As clsDrNetDisplayChannel = CType(Me.NewRow, clsDrNetDisplayChannel)
            Dim columnValuesArray() As Object = New Object() {ID, Name, ShowCurrentItem, LastUpdated}
            rowclsDrNetDisplayChannel.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrNetDisplayChannel)
            Return rowclsDrNetDisplayChannel
        End Function

        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As clsDtNetDisplayChannel = CType(MyBase.Clone, clsDtNetDisplayChannel)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New clsDtNetDisplayChannel()
        End Function

        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcName = MyBase.Columns("Name")
            Me.m_dcShowCurrentItem = MyBase.Columns("ShowCurrentItem")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        Private Sub InitClass()
            Me.m_dcID = New System.Data.DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcName = New System.Data.DataColumn("Name", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcName)
            Me.m_dcShowCurrentItem = New System.Data.DataColumn("ShowCurrentItem", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcShowCurrentItem.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcShowCurrentItem)
            Me.m_dcLastUpdated = New System.Data.DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        Public Function NewNetDisplayChannelRow() As clsDrNetDisplayChannel
            Return CType(Me.NewRow, clsDrNetDisplayChannel)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrNetDisplayChannel(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNetDisplayChannel)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent NetDisplayChannelRowChanged(Me, New clsDtNetDisplayChannelRowChangeEventArgs(CType(e.Row, clsDrNetDisplayChannel), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent NetDisplayChannelRowChanging(Me, New clsDtNetDisplayChannelRowChangeEventArgs(CType(e.Row, clsDrNetDisplayChannel), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent NetDisplayChannelRowDeleted(Me, New clsDtNetDisplayChannelRowChangeEventArgs(CType(e.Row, clsDrNetDisplayChannel), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent NetDisplayChannelRowDeleting(Me, New clsDtNetDisplayChannelRowChangeEventArgs(CType(e.Row, clsDrNetDisplayChannel), e.Action))
        End Sub

        Public Sub RemoveNetDisplayChannelRow(ByVal row As clsDrNetDisplayChannel)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub NetDisplayChannelRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtNetDisplayChannelRowChangeEventArgs)

    End Class
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrNetDisplayChannel
        Inherits DataRow

        Private m_dtNetDisplayChannel As clsDtNetDisplayChannel

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNetDisplayChannel = CType(Me.Table, clsDtNetDisplayChannel)
        End Sub

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtNetDisplayChannel.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNetDisplayChannel.IDColumn) = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CType(Me(Me.m_dtNetDisplayChannel.NameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtNetDisplayChannel.NameColumn) = value
            End Set
        End Property

        Public Property ShowCurrentItem() As Boolean
            Get
                Return CType(Me(Me.m_dtNetDisplayChannel.ShowCurrentItemColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtNetDisplayChannel.ShowCurrentItemColumn) = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtNetDisplayChannel.LastUpdatedColumn), Date)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtNetDisplayChannel.LastUpdatedColumn) = value
            End Set
        End Property

        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtNetDisplayChannel.LastUpdatedColumn)
        End Function

        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtNetDisplayChannel.LastUpdatedColumn) = System.Convert.DBNull
        End Sub

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtNetDisplayChannel.DBTimeStampColumn), Byte())
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtNetDisplayChannel.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtNetDisplayChannel.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtNetDisplayChannel.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

    End Class
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtNetDisplayChannelRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrNetDisplayChannel

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrNetDisplayChannel, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrNetDisplayChannel
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class
End Class
