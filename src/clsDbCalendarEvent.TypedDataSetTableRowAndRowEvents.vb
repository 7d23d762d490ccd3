' Defines a typed ADO.NET dataset for calendar events. It has a table class nested in
' clsDbCalendarEvent with nine typed columns, a row class that exposes each column as a property,
' an event-args class, and a DataSet subclass that owns one such table. The dataset's InitClass
' creates the table, and the table's own InitClass builds the columns and caches them in fields.
' Rows read and write through those cached columns, so any path that builds a table without
' InitClass (clone, deserialization, schema merge) must call InitVars afterwards to rebind the
' fields by column name. Row changes go through the base DataTable hooks, which run the base
' handler and then raise the matching typed event.
Option Explicit On
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbCalendarEvent

    Partial Friend Class clsDtCalendarEvent
        Inherits TypedTableBase(Of clsDrCalendarEvent)

        ''' <summary>
        ''' These four events mirror the base RowChanging, RowChanged, RowDeleting and RowDeleted
        ''' events. The overrides further down raise them with the row already cast to
        ''' clsDrCalendarEvent, so handlers need no cast.
        ''' </summary>
        Public Event CalendarEventRowChanging As CalendarEventRowChangeEventHandler
        Public Event CalendarEventRowChanged As CalendarEventRowChangeEventHandler
        Public Event CalendarEventRowDeleting As CalendarEventRowChangeEventHandler
        Public Event CalendarEventRowDeleted As CalendarEventRowChangeEventHandler

        ''' <summary>
        ''' Cached column references. InitClass sets them when it creates the columns, and InitVars
        ''' sets them by looking the names up in an existing Columns collection. Every row property
        ''' reads them through the table, so they must be set before any row is accessed.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcDateTime As DataColumn
        Private m_dcText As DataColumn
        Private m_dcReminderEnabled As DataColumn
        Private m_dcReminderDate As DataColumn
        Private m_dcIsPersonal As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        ''' <summary>
        ''' Builds a fresh table with its full schema; BeginInit and EndInit bracket InitClass so
        ''' the column additions count as one initialization.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "CalendarEvent"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from a schema-only table without adding any columns; the
        ''' dataset later merges that table's columns in and calls InitVars. CaseSensitive, Locale
        ''' and Namespace are copied only where they differ from the source's dataset, so otherwise
        ''' they keep following the containing dataset. table.DataSet must not be Nothing, or these
        ''' comparisons fail.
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
        ''' The base deserialization restores the columns, so only the cached column fields need
        ''' rebinding here.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property DateTimeColumn() As DataColumn
            Get
                Return Me.m_dcDateTime
            End Get
        End Property

        Public ReadOnly Property TextColumn() As DataColumn
            Get
                Return Me.m_dcText
            End Get
        End Property

        Public ReadOnly Property ReminderEnabledColumn() As DataColumn
            Get
                Return Me.m_dcReminderEnabled
            End Get
        End Property

        Public ReadOnly Property ReminderDateColumn() As DataColumn
            Get
                Return Me.m_dcReminderDate
            End Get
        End Property

        Public ReadOnly Property IsPersonalColumn() As DataColumn
            Get
                Return Me.m_dcIsPersonal
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows(index) throws for an index outside 0 to Count - 1. The cast holds because
        ''' NewRowFromBuilder creates every row of this table as clsDrCalendarEvent.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrCalendarEvent
            Get
                Return CType(Me.Rows(index), clsDrCalendarEvent)
            End Get
        End Property

        ''' <summary>
        ''' The row must come from NewCalendarEventRow on this table. Rows.Add rejects a row that
        ''' belongs to another table or is already in the collection.
        ''' </summary>
        Public Sub AddCalendarEventRow(ByVal row As clsDrCalendarEvent)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' ItemArray fills columns by position, so the array must follow the column order from
        ''' InitClass. For example, AddCalendarEventRow(1, 5, 7, ...) gives ID 1, StoreID 5 and
        ''' CashierID 7. The array has eight values for nine columns, so DBTimeStamp keeps its
        ''' default of DBNull, which is allowed because it is the only nullable column. Rows.Add
        ''' raises the typed changing and changed events with Action Add.
        ''' </summary>
        Public Function AddCalendarEventRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal CashierID As Integer, ByVal DateTime As Date, ByVal Text As String, ByVal ReminderEnabled As Boolean, ByVal ReminderDate As Date, ByVal IsPersonal As Boolean) As clsDrCalendarEvent
            Dim rowCalendarEvent As clsDrCalendarEvent = CType(Me.NewRow, clsDrCalendarEvent)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, CashierID, DateTime, Text, ReminderEnabled, ReminderDate, IsPersonal}
            rowCalendarEvent.ItemArray = columnValuesArray
            Me.Rows.Add(rowCalendarEvent)
            Return rowCalendarEvent
        End Function

        ''' <summary>
        ''' The base clone copies the schema into a new instance obtained from CreateInstance.
        ''' InitVars then binds the cached fields to the clone's own Columns collection, so the
        ''' clone's rows never read columns that belong to the source table.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtCalendarEvent = CType(MyBase.Clone, clsDtCalendarEvent)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base calls this whenever it needs a new table of the same type, as in Clone;
        ''' returning the typed class keeps the copy typed.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtCalendarEvent()
        End Function

        ''' <summary>
        ''' Looks each column up by name. If a name is missing, its field becomes Nothing and the
        ''' matching row property later fails, so these names must stay in step with InitClass.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcStoreID = Me.Columns("StoreID")
            Me.m_dcCashierID = Me.Columns("CashierID")
            Me.m_dcDateTime = Me.Columns("DateTime")
            Me.m_dcText = Me.Columns("Text")
            Me.m_dcReminderEnabled = Me.Columns("ReminderEnabled")
            Me.m_dcReminderDate = Me.Columns("ReminderDate")
            Me.m_dcIsPersonal = Me.Columns("IsPersonal")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The order of Columns.Add here sets the ItemArray positions that AddCalendarEventRow
        ''' relies on. Every column except DBTimeStamp has AllowDBNull False and no default value,
        ''' so adding a row that leaves any of them unset fails with NoNullAllowedException.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcStoreID)
            Me.m_dcCashierID = New DataColumn("CashierID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcCashierID)
            Me.m_dcDateTime = New DataColumn("DateTime", GetType(Date), Nothing, MappingType.Element)
            Me.m_dcDateTime.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDateTime)
            Me.m_dcText = New DataColumn("Text", GetType(String), Nothing, MappingType.Element)
            Me.m_dcText.AllowDBNull = False
            Me.Columns.Add(Me.m_dcText)
            Me.m_dcReminderEnabled = New DataColumn("ReminderEnabled", GetType(Boolean), Nothing, MappingType.Element)
            Me.m_dcReminderEnabled.AllowDBNull = False
            Me.Columns.Add(Me.m_dcReminderEnabled)
            Me.m_dcReminderDate = New DataColumn("ReminderDate", GetType(Date), Nothing, MappingType.Element)
            Me.m_dcReminderDate.AllowDBNull = False
            Me.Columns.Add(Me.m_dcReminderDate)
            Me.m_dcIsPersonal = New DataColumn("IsPersonal", GetType(Boolean), Nothing, MappingType.Element)
            Me.m_dcIsPersonal.AllowDBNull = False
            Me.Columns.Add(Me.m_dcIsPersonal)
            ' DBTimeStamp is a byte array and the only nullable column; the row class pairs it
            ' with IsDBTimeStampNull and SetDBTimeStampNull.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' The new row is detached. It joins Rows only when it is passed to AddCalendarEventRow.
        ''' </summary>
        Public Function NewCalendarEventRow() As clsDrCalendarEvent
            Return CType(Me.NewRow, clsDrCalendarEvent)
        End Function

        ''' <summary>
        ''' The base calls this for every new row. That keeps every row of this table a
        ''' clsDrCalendarEvent, so the casts in Item and in the event overrides cannot fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrCalendarEvent(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrCalendarEvent)
        End Function

        ''' <summary>
        ''' Each override calls the base first, so untyped handlers of the base event run before the
        ''' typed event. e.Action is passed through unchanged, for example Add, Change, Delete or
        ''' Commit.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent CalendarEventRowChanged(Me, New clsDtCalendarEventRowChangeEventArgs(CType(e.Row, clsDrCalendarEvent), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent CalendarEventRowChanging(Me, New clsDtCalendarEventRowChangeEventArgs(CType(e.Row, clsDrCalendarEvent), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent CalendarEventRowDeleted(Me, New clsDtCalendarEventRowChangeEventArgs(CType(e.Row, clsDrCalendarEvent), e.Action))
        End Sub

        ''' <summary>
        ''' Deleting is raised before the row is marked deleted, so handlers here still see the row
        ''' as it was.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent CalendarEventRowDeleting(Me, New clsDtCalendarEventRowChangeEventArgs(CType(e.Row, clsDrCalendarEvent), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes and accepts the row in one step, which detaches it at once. Unlike
        ''' DataRow.Delete, a removed row leaves no pending deletion to send when changes are saved.
        ''' </summary>
        Public Sub RemoveCalendarEventRow(ByVal row As clsDrCalendarEvent)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' This signature is shared by all four typed events of the table.
        ''' </summary>
        Public Delegate Sub CalendarEventRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtCalendarEventRowChangeEventArgs)

    End Class

    Friend Class clsDrCalendarEvent
        Inherits DataRow

        ''' <summary>
        ''' Set once in the constructor from the owning table. Every property reaches its column
        ''' through this field, so the table's InitVars or InitClass must have run first, or the
        ''' column lookups return Nothing.
        ''' </summary>
        Private m_dtCalendarEvent As clsDtCalendarEvent

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            m_dtCalendarEvent = CType(Me.Table, clsDtCalendarEvent)
        End Sub

        ''' <summary>
        ''' Each getter casts the stored object to the column's type. Attached rows always hold a
        ''' value because these columns reject DBNull, but a new row that is not yet filled holds
        ''' DBNull, and the cast throws InvalidCastException. Setters go through the DataRow
        ''' indexer, which checks the column's type and null rule and raises the change events.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtCalendarEvent.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCalendarEvent.IDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtCalendarEvent.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCalendarEvent.StoreIDColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtCalendarEvent.CashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCalendarEvent.CashierIDColumn) = value
            End Set
        End Property

        Public Property DateTime() As Date
            Get
                Return CType(Me(Me.m_dtCalendarEvent.DateTimeColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCalendarEvent.DateTimeColumn) = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return CType(Me(Me.m_dtCalendarEvent.TextColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCalendarEvent.TextColumn) = value
            End Set
        End Property

        Public Property ReminderEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtCalendarEvent.ReminderEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCalendarEvent.ReminderEnabledColumn) = value
            End Set
        End Property

        Public Property ReminderDate() As Date
            Get
                Return CType(Me(Me.m_dtCalendarEvent.ReminderDateColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCalendarEvent.ReminderDateColumn) = value
            End Set
        End Property

        Public Property IsPersonal() As Boolean
            Get
                Return CType(Me(Me.m_dtCalendarEvent.IsPersonalColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCalendarEvent.IsPersonalColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other properties, this getter turns the InvalidCastException from a DBNull
        ''' value into a StrongTypingException. Callers should test IsDBTimeStampNull before
        ''' reading.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtCalendarEvent.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtCalendarEvent.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DBNull is accepted here only because this column allows it; after this call
        ''' IsDBTimeStampNull returns True.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtCalendarEvent.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtCalendarEvent.DBTimeStampColumn)
        End Function

    End Class

    ''' <summary>
    ''' Immutable carrier for the typed row and its DataRowAction; the table creates a new instance
    ''' for each event it raises.
    ''' </summary>
    Friend Class clsDtCalendarEventRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrCalendarEvent
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrCalendarEvent, ByVal action As DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrCalendarEvent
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

''' <summary>
''' DataSet subclass whose schema is fixed to the single CalendarEvent table. It rebuilds that
''' table, typed, on every deserialization and XML read path.
''' </summary>
Friend Class clsDsCalendarEvent
    Inherits DataSet

    ''' <summary>
    ''' Typed handle to the table named CalendarEvent. InitVars reassigns it after anything that may
    ''' replace the table, and it is Nothing when no such table exists.
    ''' </summary>
    Private dtCalendarEvent As clsDbCalendarEvent.clsDtCalendarEvent
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode; Clone copies it by hand.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' The SchemaChanged handlers are attached only after InitClass has added the table, so
    ''' building the schema does not trigger a rebind.
    ''' </summary>
    <DebuggerStepThrough()> Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Deserialization constructor. For binary data the base has already restored the tables, so
    ''' InitVars(False) only refreshes the table field. For XML it reads the stored schema string
    ''' and rebuilds the typed table (IncludeSchema) or reads the schema directly into this dataset,
    ''' then GetSerializationData loads the row data. The schema-change handlers are attached last,
    ''' on every path.
    ''' </summary>
    <DebuggerStepThrough()> Protected Sub New( _
                ByVal info As SerializationInfo, _
                ByVal context As StreamingContext)

        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            ' Only the table named CalendarEvent is wrapped in the typed class; any other table in
            ' the schema arrives untyped through Merge.
            If (Not (ds.Tables("CalendarEvent")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCalendarEvent.clsDtCalendarEvent(ds.Tables("CalendarEvent")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' The typed table was added without columns, so Merge with MissingSchemaAction.Add
            ' brings in its columns and any other schema items from ds. A preserveChanges value of
            ' False lets incoming values overwrite existing ones.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' The parameterless InitVars binds both the dataset's table field and the table's
            ' column fields.
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> Public ReadOnly Property CalendarEvent() As clsDbCalendarEvent.clsDtCalendarEvent
        Get
            Return Me.dtCalendarEvent
        End Get
    End Property

    <BrowsableAttribute(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)> Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed with Hidden visibility so designer serialization skips the raw collections; the
    ''' typed CalendarEvent property is the intended access path.
    ''' </summary>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' The base calls this to build the fixed schema on an existing instance. It repeats the
    ''' constructor's schema setup but does not attach the change handlers.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base clone copies the schema. InitVars then points the fields at the cloned table, and
    ''' SchemaSerializationMode is copied because it is kept in this class's own field.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsCalendarEvent = CType(MyBase.Clone, clsDsCalendarEvent)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)

        ' With IncludeSchema, Reset first clears the current tables. The XML is then read into a
        ' plain DataSet and the typed table is rebuilt as in the deserialization constructor.
        ' Otherwise the XML is read into the existing schema and InitVars rebinds.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("CalendarEvent")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCalendarEvent.clsDtCalendarEvent(ds.Tables("CalendarEvent")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Writes the schema to memory and parses it back into an XmlSchema object.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As XmlSchema

        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream to the start; without this the reader would start at the end of the
        ' written schema and find nothing to parse.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Rebinds both levels. InitVars(False) only refreshes the dataset's table field and leaves the
    ''' table's column fields as they are.
    ''' </summary>
    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' A missing table gives Nothing. A table of that name that is not the typed class makes
        ' the cast throw InvalidCastException.
        Me.dtCalendarEvent = CType(MyBase.Tables("CalendarEvent"), clsDbCalendarEvent.clsDtCalendarEvent)
        If (initTable = True) Then
            If (Not (Me.dtCalendarEvent) Is Nothing) Then
                Me.dtCalendarEvent.InitVars()
            End If
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the fixed dataset identity used in the schema, then adds a freshly built typed
        ' table that has its columns already in place.
        Me.DataSetName = "CalendarEvent"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/CalendarEvent.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtCalendarEvent = New clsDbCalendarEvent.clsDtCalendarEvent()
        MyBase.Tables.Add(Me.dtCalendarEvent)
    End Sub

    <DebuggerStepThrough()> _
    Private Function ShouldSerializeCalendarEvent() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Rebinds only on removals. After the CalendarEvent table is removed, InitVars sets
    ''' dtCalendarEvent to Nothing instead of leaving it on the detached table.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Returns a complex type holding an xs:any element in this dataset's namespace. It also makes
    ''' sure the schema set contains this dataset's schema. If a schema with the same target
    ''' namespace and identical serialized bytes is already present, the type is returned without
    ''' adding anything; otherwise the schema is added.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsCalendarEvent = New clsDsCalendarEvent()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, XmlSchema)
                    ' Clears the bytes of the previous candidate so each schema in the namespace
                    ' is written and compared from scratch.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' The lengths are compared first; only equal lengths go on to the byte-by-byte
                    ' check.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Both streams advance one byte per test, and the loop stops at the first
                        ' mismatch or at the end of s1. For example, with two 120-byte schemas
                        ' that differ at byte index 40, s1.Position stops at 41, the Position
                        ' check below fails, and the next candidate is tried.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 means every byte matched, so the schema is
                        ' already present and is not added again.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block closes both streams on every exit, including the early Return
                ' inside the loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when the namespace is absent or no schema in it matches byte for byte; in that
        ' case a differing schema with the same namespace is added alongside the existing ones.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub CalendarEventRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbCalendarEvent.clsDtCalendarEventRowChangeEventArgs)

End Class
