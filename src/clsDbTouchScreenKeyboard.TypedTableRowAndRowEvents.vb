' Defines a typed DataTable for keyboard records with four columns (ID, Name, LastUpdated,
' DBTimeStamp), a typed row that reads and writes those columns through casts, and an EventArgs
' that carries a typed row and its action. InitClass builds the columns and keeps them in fields.
' InitVars looks the same fields up again by name on a table whose columns already exist, as Clone
' does. Every row the table creates passes through NewRowFromBuilder, so it is a
' clsDrTouchScreenKeyboard that caches its owning table. The base DataTable row events are raised
' again as typed events.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbTouchScreenKeyboard
Partial Friend Class clsDtTouchScreenKeyboard
    Inherits TypedTableBase(Of clsDrTouchScreenKeyboard)

    ''' <summary>
    ''' The row must come from this table's NewRow or NewTouchScreenKeyboardRow; the base collection
    ''' rejects a row that belongs to another table or is already added.
    ''' </summary>
    Public Overloads Sub AddTouchScreenKeyboardRow(ByVal row As clsDrTouchScreenKeyboard)
        Me.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Values go into ItemArray by column position, so this order must follow InitClass.
    ''' DBTimeStamp is not supplied and keeps its column default; for example, (5, "Main", Now)
    ''' gives a row where IsDBTimeStampNull returns True.
    ''' </summary>
    Public Overloads Function AddTouchScreenKeyboardRow(ByVal ID As Integer, ByVal Name As String, ByVal LastUpdated As Date) As clsDrTouchScreenKeyboard
        Dim rowclsDrTouchScreenKeyboard As clsDrTouchScreenKeyboard = CType(Me.NewRow, clsDrTouchScreenKeyboard)
        Dim columnValuesArray() As Object = New Object() {ID, Name, LastUpdated}
        rowclsDrTouchScreenKeyboard.ItemArray = columnValuesArray
        Me.Rows.Add(rowclsDrTouchScreenKeyboard)
        Return rowclsDrTouchScreenKeyboard
    End Function
    ''' <summary>
    ''' The base Clone copies the columns into a new instance from CreateInstance. InitVars then
    ''' points the cached column fields at the clone's own columns, so its typed accessors do not
    ''' read the source table's columns.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
        Dim cln As clsDtTouchScreenKeyboard = CType(MyBase.Clone, clsDtTouchScreenKeyboard)
        cln.InitVars()
        Return cln
    End Function
    ''' <summary>
    ''' The base Clone and Copy call this, so their results are this typed class rather than a plain
    ''' DataTable.
    ''' </summary>
    Protected Overrides Function CreateInstance() As DataTable
        Return New clsDtTouchScreenKeyboard()
    End Function
    ''' <summary>
    ''' A column that is not found by name leaves its field as Nothing.
    ''' </summary>
    Friend Sub InitVars()
        Me.m_dcID = MyBase.Columns("ID")
        Me.m_dcName = MyBase.Columns("Name")
        Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
        Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
    End Sub
    ''' <summary>
    ''' The order in which columns are added sets the ItemArray positions. ID and Name reject
    ''' DBNull, while LastUpdated and DBTimeStamp accept it.
    ''' </summary>
    Private Sub InitClass()
        Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
        Me.m_dcID.AllowDBNull = False
        MyBase.Columns.Add(Me.m_dcID)
        Me.m_dcName = New DataColumn("Name", GetType(String), Nothing, System.Data.MappingType.Element)
        Me.m_dcName.AllowDBNull = False
        MyBase.Columns.Add(Me.m_dcName)
        Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(Date), Nothing, System.Data.MappingType.Element)
        Me.m_dcLastUpdated.AllowDBNull = True
        MyBase.Columns.Add(Me.m_dcLastUpdated)
        Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
        Me.m_dcDBTimeStamp.AllowDBNull = True
        MyBase.Columns.Add(Me.m_dcDBTimeStamp)
    End Sub
    ''' <summary>
    ''' The row is detached until it is passed to AddTouchScreenKeyboardRow.
    ''' </summary>
    Public Function NewTouchScreenKeyboardRow() As clsDrTouchScreenKeyboard
        Return CType(Me.NewRow, clsDrTouchScreenKeyboard)
    End Function
    ''' <summary>
    ''' The base NewRow calls this, which is why the typed casts on NewRow succeed.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return New clsDrTouchScreenKeyboard(builder)
    End Function
    Protected Overrides Function GetRowType() As System.Type
        Return GetType(clsDrTouchScreenKeyboard)
    End Function
    ''' <summary>
    ''' The base handlers run first. The typed event is raised only when its implicit backing field
    ''' shows at least one subscriber.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowChanged(e)
        If (Not (Me.TouchScreenKeyboardRowChangedEvent) Is Nothing) Then
            RaiseEvent TouchScreenKeyboardRowChanged(Me, New clsDtTouchScreenKeyboardRowChangeEventArgs(CType(e.Row, clsDrTouchScreenKeyboard), e.Action))
        End If
    End Sub
    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowChanging(e)
        If (Not (Me.TouchScreenKeyboardRowChangingEvent) Is Nothing) Then
            RaiseEvent TouchScreenKeyboardRowChanging(Me, New clsDtTouchScreenKeyboardRowChangeEventArgs(CType(e.Row, clsDrTouchScreenKeyboard), e.Action))
        End If
    End Sub
    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowDeleted(e)
        If (Not (Me.TouchScreenKeyboardRowDeletedEvent) Is Nothing) Then
            RaiseEvent TouchScreenKeyboardRowDeleted(Me, New clsDtTouchScreenKeyboardRowChangeEventArgs(CType(e.Row, clsDrTouchScreenKeyboard), e.Action))
        End If
    End Sub
    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowDeleting(e)
        If (Not (Me.TouchScreenKeyboardRowDeletingEvent) Is Nothing) Then
            RaiseEvent TouchScreenKeyboardRowDeleting(Me, New clsDtTouchScreenKeyboardRowChangeEventArgs(CType(e.Row, clsDrTouchScreenKeyboard), e.Action))
        End If
    End Sub
    ''' <summary>
    ''' Rows.Remove takes the row out of the collection rather than marking it Deleted, so no
    ''' deletion is left for an adapter to send.
    ''' </summary>
    Public Sub RemoveTouchScreenKeyboardRow(ByVal row As clsDrTouchScreenKeyboard)
        Me.Rows.Remove(row)
    End Sub
    Public Delegate Sub TouchScreenKeyboardRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTouchScreenKeyboardRowChangeEventArgs)
End Class
Friend Class clsDrTouchScreenKeyboard
    Inherits DataRow

    Private m_dtTouchScreenKeyboard As clsDtTouchScreenKeyboard

    ''' <summary>
    ''' The builder comes from NewRowFromBuilder on a clsDtTouchScreenKeyboard, so the cast of Table
    ''' holds. The column fields on that table are read on each property access.
    ''' </summary>
    Friend Sub New(ByVal rb As DataRowBuilder)
        MyBase.New(rb)
        Me.m_dtTouchScreenKeyboard = CType(Me.Table, clsDtTouchScreenKeyboard)
    End Sub
    Public Property ID() As Integer
        Get
            ' A DBNull value makes this cast throw, and this getter does not wrap the exception.
            Return CType(Me(Me.m_dtTouchScreenKeyboard.IDColumn), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me(Me.m_dtTouchScreenKeyboard.IDColumn) = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return CType(Me(Me.m_dtTouchScreenKeyboard.NameColumn), String)
        End Get
        Set(ByVal Value As String)
            Me(Me.m_dtTouchScreenKeyboard.NameColumn) = Value
        End Set
    End Property
    Public Property LastUpdated() As Date
        Get
            Try
                ' DBNull cannot be cast to Date, so the InvalidCastException is rethrown as
                ' StrongTypingException. Callers should test IsLastUpdatedNull first.
                Return CType(Me(Me.m_dtTouchScreenKeyboard.LastUpdatedColumn), Date)
            Catch e As InvalidCastException
                Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As Date)
            Me(Me.m_dtTouchScreenKeyboard.LastUpdatedColumn) = Value
        End Set
    End Property
    Public Function IsLastUpdatedNull() As Boolean
        Return Me.IsNull(Me.m_dtTouchScreenKeyboard.LastUpdatedColumn)
    End Function
    Public Sub SetLastUpdatedNull()
        ' The column is set to DBNull, which IsLastUpdatedNull then reports as True.
        Me(Me.m_dtTouchScreenKeyboard.LastUpdatedColumn) = System.Convert.DBNull
    End Sub
    Public Property DBTimeStamp() As Byte()
        Get
            Try
                ' The cast fails the same way on DBNull. Check IsDBTimeStampNull before reading.
                Return CType(Me(Me.m_dtTouchScreenKeyboard.DBTimeStampColumn), Byte())
            Catch e As InvalidCastException
                Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As Byte())
            Me(Me.m_dtTouchScreenKeyboard.DBTimeStampColumn) = Value
        End Set
    End Property
    Public Function IsDBTimeStampNull() As Boolean
        Return Me.IsNull(Me.m_dtTouchScreenKeyboard.DBTimeStampColumn)
    End Function
    Public Sub SetDBTimeStampNull()
        Me(Me.m_dtTouchScreenKeyboard.DBTimeStampColumn) = System.Convert.DBNull
    End Sub
End Class
''' <summary>
''' The typed table's row events pass the typed row and its DataRowAction through this class, copied
''' at construction and read-only afterwards.
''' </summary>
Friend Class clsDtTouchScreenKeyboardRowChangeEventArgs
    Inherits EventArgs

    Private eventRow As clsDrTouchScreenKeyboard

    Private eventAction As DataRowAction

    Public Sub New(ByVal row As clsDrTouchScreenKeyboard, ByVal action As DataRowAction)
        MyBase.New()
        Me.eventRow = row
        Me.eventAction = action
    End Sub
    Public ReadOnly Property Row() As clsDrTouchScreenKeyboard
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
