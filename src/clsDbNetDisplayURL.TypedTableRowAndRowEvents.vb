' Defines a strongly typed table and row for records with an ID, channel, URL, seconds, optional
' last-updated time, order position and optional binary timestamp. The table builds its seven
' columns in InitClass and keeps them in fields, and InitVars finds them again by name after a
' clone. Rows are made through the table's builder hook, so each row is the typed class and reads
' its values through the table's column fields. Row change and delete notifications are passed on
' as typed events that carry the typed row and its action.
Option Strict Off
Option Explicit On


Partial Friend NotInheritable Class clsDbNetDisplayURL

    Partial Friend Class clsDtNetDisplayURL
        Inherits TypedTableBase(Of clsDrNetDisplayURL)

        ''' <summary>
        ''' Counts every entry in Rows, including rows marked Deleted that have not been accepted
        ''' yet.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder only ever makes the typed row; an index outside
        ''' the range throws from the row collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrNetDisplayURL
            Get
                Return CType(Me.Rows(index), clsDrNetDisplayURL)
            End Get
        End Property

        ''' <summary>
        ''' The row should come from NewNetDisplayURLRow on this same table; a row that already
        ''' belongs to a table cannot be added.
        ''' </summary>
        Public Overloads Sub AddNetDisplayURLRow(ByVal row As clsDrNetDisplayURL)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values fill columns in the order InitClass adds them. For example, {5, 2, url, 30, date,
        ''' 1} sets ID=5, ChannelID=2 and OrderPosition=1. The seventh column, DBTimeStamp, is left
        ''' at DBNull because the array is one value short. LastUpdated always gets a Date here, so
        ''' use SetLastUpdatedNull afterwards to clear it.
        ''' </summary>
        Public Overloads Function AddNetDisplayURLRow(ByVal ID As Integer, ByVal ChannelID As Integer, ByVal URL As String, ByVal Seconds As Integer, ByVal LastUpdated As Date, ByVal OrderPosition As Integer) As clsDrNetDisplayURL
            Dim rowclsDrNetDisplayURL As clsDrNetDisplayURL = CType(Me.NewRow, clsDrNetDisplayURL)
            Dim columnValuesArray() As Object = New Object() {ID, ChannelID, URL, Seconds, LastUpdated, OrderPosition}
            rowclsDrNetDisplayURL.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrNetDisplayURL)
            Return rowclsDrNetDisplayURL
        End Function

        ''' <summary>
        ''' The base clone copies the schema into a new instance made by CreateInstance. InitVars
        ''' then points the cached column fields at the clone's own columns, so row accessors on the
        ''' clone do not touch this table's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtNetDisplayURL = CType(MyBase.Clone, clsDtNetDisplayURL)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base Clone uses this hook, which is why the cast in Clone succeeds.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtNetDisplayURL()
        End Function

        ''' <summary>
        ''' Looks columns up by name, so the names here must match those in InitClass; a name that
        ''' is not found leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcChannelID = MyBase.Columns("ChannelID")
            Me.m_dcURL = MyBase.Columns("URL")
            Me.m_dcSeconds = MyBase.Columns("Seconds")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcOrderPosition = MyBase.Columns("OrderPosition")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The order of the Add calls sets the ItemArray order used by AddNetDisplayURLRow. Only
        ''' LastUpdated and DBTimeStamp accept DBNull, so adding a row with any other column unset
        ''' throws.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcChannelID = New DataColumn("ChannelID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcChannelID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcChannelID)
            Me.m_dcURL = New DataColumn("URL", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcURL.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcURL)
            Me.m_dcSeconds = New DataColumn("Seconds", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSeconds.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSeconds)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcOrderPosition = New DataColumn("OrderPosition", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderPosition.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOrderPosition)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose columns hold their defaults; it joins the table only when
        ''' passed to AddNetDisplayURLRow.
        ''' </summary>
        Public Function NewNetDisplayURLRow() As clsDrNetDisplayURL
            Return CType(NewRow(), clsDrNetDisplayURL)
        End Function

        ''' <summary>
        ''' The base NewRow calls this, which makes every row in the table a clsDrNetDisplayURL.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNetDisplayURL(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNetDisplayURL)
        End Function

        ''' <summary>
        ''' The base runs first, so plain RowChanged handlers fire before the typed event for the
        ''' same action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent NetDisplayURLRowChanged(Me, New clsDtNetDisplayURLRowChangeEventArgs(CType(e.Row, clsDrNetDisplayURL), e.Action))
        End Sub

        ''' <summary>
        ''' Handlers run before the change is applied to the row.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent NetDisplayURLRowChanging(Me, New clsDtNetDisplayURLRowChangeEventArgs(CType(e.Row, clsDrNetDisplayURL), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent NetDisplayURLRowDeleted(Me, New clsDtNetDisplayURLRowChangeEventArgs(CType(e.Row, clsDrNetDisplayURL), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent NetDisplayURLRowDeleting(Me, New clsDtNetDisplayURLRowChangeEventArgs(CType(e.Row, clsDrNetDisplayURL), e.Action))
        End Sub

        ''' <summary>
        ''' Takes the row out of the collection at once rather than marking it Deleted, so no
        ''' deletion is left for a later update.
        ''' </summary>
        Public Sub RemoveNetDisplayURLRow(ByVal row As clsDrNetDisplayURL)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub NetDisplayURLRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtNetDisplayURLRowChangeEventArgs)

    End Class

    Friend Class clsDrNetDisplayURL
        Inherits DataRow

        ''' <summary>
        ''' Captured once at construction, so accessors do not have to cast Me.Table on every call.
        ''' </summary>
        Private m_dtNetDisplayURL As clsDtNetDisplayURL

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already tied the row to its table, and only clsDtNetDisplayURL
            ' creates these rows, so the cast holds.
            Me.m_dtNetDisplayURL = CType(Me.Table, clsDtNetDisplayURL)
        End Sub

        Public Property ID() As Integer
            Get
                ' Reading before a value is set casts DBNull and throws InvalidCastException, even
                ' for non-null columns on a new detached row.
                Return CType(Me(Me.m_dtNetDisplayURL.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNetDisplayURL.IDColumn) = value
            End Set
        End Property

        Public Property ChannelID() As Integer
            Get
                Return CType(Me(Me.m_dtNetDisplayURL.ChannelIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNetDisplayURL.ChannelIDColumn) = value
            End Set
        End Property

        Public Property URL() As String
            Get
                Return CType(Me(Me.m_dtNetDisplayURL.URLColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtNetDisplayURL.URLColumn) = value
            End Set
        End Property

        Public Property Seconds() As Integer
            Get
                Return CType(Me(Me.m_dtNetDisplayURL.SecondsColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNetDisplayURL.SecondsColumn) = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                ' DBNull cannot convert to Date, so that case is reported as a
                ' StrongTypingException; call IsLastUpdatedNull first to avoid it.
                Try
                    Return CType(Me(Me.m_dtNetDisplayURL.LastUpdatedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtNetDisplayURL.LastUpdatedColumn) = value
            End Set
        End Property

        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtNetDisplayURL.LastUpdatedColumn)
        End Function

        Public Sub SetLastUpdatedNull()
            ' Date is a value type and cannot carry null, so this is the only way to clear the
            ' column.
            Me(Me.m_dtNetDisplayURL.LastUpdatedColumn) = System.Convert.DBNull
        End Sub

        Public Property OrderPosition() As Integer
            Get
                Return CType(Me(Me.m_dtNetDisplayURL.OrderPositionColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNetDisplayURL.OrderPositionColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' Same DBNull handling as LastUpdated; check IsDBTimeStampNull before reading.
                Try
                    Return CType(Me(Me.m_dtNetDisplayURL.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtNetDisplayURL.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtNetDisplayURL.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtNetDisplayURL.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction to the table's typed row events.
    ''' </summary>
    Friend Class clsDtNetDisplayURLRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrNetDisplayURL
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrNetDisplayURL, ByVal action As DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrNetDisplayURL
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
