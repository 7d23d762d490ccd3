' Typed ADO.NET table, row and event-args classes for POP_AdvItemUpdateLayout, nested in
' clsDbPOP_AdvItemUpdateLayout. The table builds its five columns once in InitClass and caches
' them in fields. InitVars re-reads those fields by column name whenever the columns come from
' elsewhere, such as deserialization, Clone or a schema merge. Rows are created through
' NewRowFromBuilder, so each row NewRow yields is a clsDrPOP_AdvItemUpdateLayout whose properties
' read and write through the cached column fields. Base row events are re-raised as typed events
' that carry the typed row and its action.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOP_AdvItemUpdateLayout

  Partial Friend Class clsDtPOP_AdvItemUpdateLayout
    Inherits TypedTableBase(Of clsDrPOP_AdvItemUpdateLayout)

    ''' <summary>
    ''' Column creation is wrapped in BeginInit/EndInit. This is also what CreateInstance returns,
    ''' so derived copies start with the same five columns.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "POP_AdvItemUpdateLayout"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub
    ''' <summary>
    ''' Copies only table-level settings, not columns or rows. CaseSensitive, Locale and Namespace
    ''' are set only when they differ from the source's DataSet, so otherwise they are inherited.
    ''' The column fields stay unset until the caller merges columns in and runs InitVars.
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
    ''' <summary>
    ''' The base constructor restores the columns, so InitVars only has to bind the fields to them
    ''' by name.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return Me.m_dcID
      End Get
    End Property
    Public ReadOnly Property UserIDColumn() As DataColumn
      Get
        Return Me.m_dcUserID
      End Get
    End Property
    Public ReadOnly Property LayoutFieldColumn() As DataColumn
      Get
        Return Me.m_dcLayoutField
      End Get
    End Property
    Public ReadOnly Property LastUpdatedColumn() As DataColumn
      Get
        Return Me.m_dcLastUpdated
      End Get
    End Property
    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return Me.m_dcDBTimeStamp
      End Get
    End Property
    ''' <summary>
    ''' Reads Rows.Count directly, so rows marked deleted but not yet accepted are counted too.
    ''' </summary>
    Public ReadOnly Property Count() As Int32
      Get
        Return Me.Rows.Count
      End Get
    End Property
    ''' <summary>
    ''' Casts the row at the given position. The cast holds because NewRowFromBuilder makes every
    ''' row this type.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Int32) As clsDrPOP_AdvItemUpdateLayout
      Get
        Return CType(Me.Rows(index), clsDrPOP_AdvItemUpdateLayout)
      End Get
    End Property

    Public Event POP_AdvItemUpdateLayoutRowChanging As POP_AdvItemUpdateLayoutRowChangeEventHandler
    Public Event POP_AdvItemUpdateLayoutRowChanged As POP_AdvItemUpdateLayoutRowChangeEventHandler
    Public Event POP_AdvItemUpdateLayoutRowDeleting As POP_AdvItemUpdateLayoutRowChangeEventHandler
    Public Event POP_AdvItemUpdateLayoutRowDeleted As POP_AdvItemUpdateLayoutRowChangeEventHandler
    ''' <summary>
    ''' Adds a row made earlier by NewPOP_AdvItemUpdateLayoutRow. The non-null checks on its four
    ''' required columns run at this point.
    ''' </summary>
    Overloads Sub AddPOP_AdvItemUpdateLayoutRow(ByVal row As clsDrPOP_AdvItemUpdateLayout)
      MyBase.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Values are assigned by position, so the array order must match the column order built in
    ''' InitClass. DBTimeStamp, the fifth column, gets no value here. For example, (7, 3, "Grid",
    ''' Now) gives ID 7, UserID 3 and LayoutField "Grid".
    ''' </summary>
    Overloads Function AddPOP_AdvItemUpdateLayoutRow(ByVal ID As Int32, ByVal UserID As Int32, ByVal LayoutField As String, ByVal LastUpdated As Date) As clsDrPOP_AdvItemUpdateLayout
      Dim rowclsDrPOP_AdvItemUpdateLayout As clsDrPOP_AdvItemUpdateLayout = CType(Me.NewRow, clsDrPOP_AdvItemUpdateLayout)
      Dim columnValuesArray() As Object = New Object() {ID, UserID, LayoutField, LastUpdated}
      rowclsDrPOP_AdvItemUpdateLayout.ItemArray = columnValuesArray
      MyBase.Rows.Add(rowclsDrPOP_AdvItemUpdateLayout)
      Return rowclsDrPOP_AdvItemUpdateLayout
    End Function

    ''' <summary>
    ''' InitVars re-binds the cached column fields by name, so they match whatever columns the base
    ''' copy left in the clone.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim cln As clsDtPOP_AdvItemUpdateLayout = CType(MyBase.Clone, clsDtPOP_AdvItemUpdateLayout)
      cln.InitVars()
      Return cln
    End Function

    Protected Overrides Function CreateInstance() As DataTable
      Return New clsDtPOP_AdvItemUpdateLayout
    End Function

    ''' <summary>
    ''' Looks up each column by name. A name missing from Columns leaves its field Nothing, and the
    ''' matching row property then fails.
    ''' </summary>
    Friend Sub InitVars()
      Me.m_dcID = Me.Columns("ID")
      Me.m_dcUserID = Me.Columns("UserID")
      Me.m_dcLayoutField = Me.Columns("LayoutField")
      Me.m_dcLastUpdated = Me.Columns("LastUpdated")
      Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
    End Sub

    ''' <summary>
    ''' The order of columns here fixes the positions used by the value-array overload of
    ''' AddPOP_AdvItemUpdateLayoutRow: ID, UserID, LayoutField, LastUpdated, DBTimeStamp.
    ''' </summary>
    Private Sub InitClass()
      ' Every column except DBTimeStamp disallows DBNull, so adding a row with any of the others unset is rejected.
      Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcID.AllowDBNull = False
      Me.Columns.Add(Me.m_dcID)
      Me.m_dcUserID = New DataColumn("UserID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcUserID.AllowDBNull = False
      Me.Columns.Add(Me.m_dcUserID)
      Me.m_dcLayoutField = New DataColumn("LayoutField", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcLayoutField.AllowDBNull = False
      Me.Columns.Add(Me.m_dcLayoutField)
      Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      Me.m_dcLastUpdated.AllowDBNull = False
      Me.Columns.Add(Me.m_dcLastUpdated)
      Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
      Me.m_dcDBTimeStamp.AllowDBNull = True
      Me.Columns.Add(Me.m_dcDBTimeStamp)
    End Sub

    ''' <summary>
    ''' Creates a detached row of the typed class. It joins the table only through an Add call.
    ''' </summary>
    Public Function NewPOP_AdvItemUpdateLayoutRow() As clsDrPOP_AdvItemUpdateLayout
      Return CType(Me.NewRow, clsDrPOP_AdvItemUpdateLayout)
    End Function

    ''' <summary>
    ''' The base NewRow calls this, which is why every row in the table can be cast to
    ''' clsDrPOP_AdvItemUpdateLayout.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New clsDrPOP_AdvItemUpdateLayout(builder)
    End Function

    Protected Overrides Function GetRowType() As System.Type
      Return GetType(clsDrPOP_AdvItemUpdateLayout)
    End Function

    ''' <summary>
    ''' Base handling runs first. The typed event is raised only when a handler is attached, and it
    ''' wraps the row and action unchanged. The three overrides below repeat this pattern for
    ''' changing, deleted and deleting.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.POP_AdvItemUpdateLayoutRowChangedEvent) Is Nothing) Then
        RaiseEvent POP_AdvItemUpdateLayoutRowChanged(Me, New clsDtPOP_AdvItemUpdateLayoutRowChangeEventArgs(CType(e.Row, clsDrPOP_AdvItemUpdateLayout), e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.POP_AdvItemUpdateLayoutRowChangingEvent) Is Nothing) Then
        RaiseEvent POP_AdvItemUpdateLayoutRowChanging(Me, New clsDtPOP_AdvItemUpdateLayoutRowChangeEventArgs(CType(e.Row, clsDrPOP_AdvItemUpdateLayout), e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.POP_AdvItemUpdateLayoutRowDeletedEvent) Is Nothing) Then
        RaiseEvent POP_AdvItemUpdateLayoutRowDeleted(Me, New clsDtPOP_AdvItemUpdateLayoutRowChangeEventArgs(CType(e.Row, clsDrPOP_AdvItemUpdateLayout), e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.POP_AdvItemUpdateLayoutRowDeletingEvent) Is Nothing) Then
        RaiseEvent POP_AdvItemUpdateLayoutRowDeleting(Me, New clsDtPOP_AdvItemUpdateLayoutRowChangeEventArgs(CType(e.Row, clsDrPOP_AdvItemUpdateLayout), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Rows.Remove takes the row out of the collection outright rather than marking it deleted, so
    ''' no Deleted state is left behind.
    ''' </summary>
    Public Sub RemovePOP_AdvItemUpdateLayoutRow(ByVal row As clsDrPOP_AdvItemUpdateLayout)
      Me.Rows.Remove(row)
    End Sub

    Public Delegate Sub POP_AdvItemUpdateLayoutRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPOP_AdvItemUpdateLayoutRowChangeEventArgs)

  End Class

  ''' <summary>
  ''' Each row caches its owning table when it is built. Every property goes through that table's
  ''' column fields, so those fields must be bound before any property is used.
  ''' </summary>
  Friend Class clsDrPOP_AdvItemUpdateLayout
    Inherits DataRow

    Private m_dtPOP_AdvItemUpdateLayout As clsDtPOP_AdvItemUpdateLayout

    Friend Sub New(ByVal rb As DataRowBuilder)
      MyBase.New(rb)
      Me.m_dtPOP_AdvItemUpdateLayout = CType(Me.Table, clsDtPOP_AdvItemUpdateLayout)
    End Sub

    ''' <summary>
    ''' A fresh row that has not been filled holds DBNull here, and reading it then fails the cast
    ''' to Int32. The same applies to UserID, LayoutField and LastUpdated.
    ''' </summary>
    Public Property ID() As Int32
      Get
        Return CType(Me(Me.m_dtPOP_AdvItemUpdateLayout.IDColumn), Int32)
      End Get
      Set(ByVal Value As Int32)
        Me(Me.m_dtPOP_AdvItemUpdateLayout.IDColumn) = Value
      End Set
    End Property
    Public Property UserID() As Int32
      Get
        Return CType(Me(Me.m_dtPOP_AdvItemUpdateLayout.UserIDColumn), Int32)
      End Get
      Set(ByVal Value As Int32)
        Me(Me.m_dtPOP_AdvItemUpdateLayout.UserIDColumn) = Value
      End Set
    End Property
    Public Property LayoutField() As String
      Get
        Return CType(Me(Me.m_dtPOP_AdvItemUpdateLayout.LayoutFieldColumn), String)
      End Get
      Set(ByVal Value As String)
        Me(Me.m_dtPOP_AdvItemUpdateLayout.LayoutFieldColumn) = Value
      End Set
    End Property
    Public Property LastUpdated() As Date
      Get
        Return CType(Me(Me.m_dtPOP_AdvItemUpdateLayout.LastUpdatedColumn), DateTime)
      End Get
      Set(ByVal Value As Date)
        Me(Me.m_dtPOP_AdvItemUpdateLayout.LastUpdatedColumn) = Value
      End Set
    End Property
    Public Property DBTimeStamp() As Byte()
      Get
        ' The column permits DBNull. Reading it while it holds DBNull fails the cast to Byte(),
        ' because the value is DBNull rather than Nothing.
        Return CType(Me(Me.m_dtPOP_AdvItemUpdateLayout.DBTimeStampColumn), Byte())
      End Get
      Set(ByVal Value As Byte())
        Me(Me.m_dtPOP_AdvItemUpdateLayout.DBTimeStampColumn) = Value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Holds the row and action fixed at construction and exposes both read-only.
  ''' </summary>
  Friend Class clsDtPOP_AdvItemUpdateLayoutRowChangeEventArgs
    Inherits EventArgs

    Private eventRow As clsDrPOP_AdvItemUpdateLayout
    Private eventAction As DataRowAction

    Public Sub New(ByVal row As clsDrPOP_AdvItemUpdateLayout, ByVal action As DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    Public ReadOnly Property Row() As clsDrPOP_AdvItemUpdateLayout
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
