' Defines a typed ADO.NET data set with one table of messages. Each row holds sender and recipient
' cashier IDs, a title, text, sent and read dates, a deleted flag, an optional binary timestamp
' and a store ID. The table class builds or looks up its ten columns and caches them in fields. It
' makes the base table create typed rows and raise typed change events, and each row reads and
' writes its values through the columns its owning table has cached. The data set creates or
' rebinds that table on construction, cloning, XML reading and deserialization, and again whenever
' a table or relation is removed. InitVars has to run after any path that replaces the table or
' its columns, because the cached fields would otherwise point at the old objects or at nothing.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbMessage

    Partial Friend Class clsDtMessage
        Inherits System.Data.TypedTableBase(Of clsDrMessage)
        ''' <summary>
        ''' Cached column references. InitClass sets them when it builds the schema, and InitVars
        ''' sets them by name on an existing table; every row property reads through them.
        ''' </summary>
        Private m_dcID As System.Data.DataColumn
        Private m_dcFromCashierID As System.Data.DataColumn
        Private m_dcToCashierID As System.Data.DataColumn
        Private m_dcTitle As System.Data.DataColumn
        Private m_dcText As System.Data.DataColumn
        Private m_dcDateSent As System.Data.DataColumn
        Private m_dcDateRead As System.Data.DataColumn
        Private m_dcDeleted As System.Data.DataColumn
        Private m_dcDBTimeStamp As System.Data.DataColumn
        Private m_dcStoreID As System.Data.DataColumn

        ''' <summary>
        ''' Typed counterparts of the base row events, raised by the OnRow overrides after the base
        ''' class has handled the change.
        ''' </summary>
        Public Event MessageRowChanging As MessageRowChangeEventHandler
        Public Event MessageRowChanged As MessageRowChangeEventHandler
        Public Event MessageRowDeleting As MessageRowChangeEventHandler
        Public Event MessageRowDeleted As MessageRowChangeEventHandler

        ''' <summary>
        ''' Adds a row that was built beforehand, for example by NewMessageRow and then filled.
        ''' Rows.Add enforces the non-null columns and raises the changing and changed events.
        ''' </summary>
        Public Overloads Sub AddMessageRow(ByVal row As clsDrMessage)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates, fills and adds a row in one call. Values are placed by position, so the array
        ''' must follow the column order from InitClass: ID, FromCashierID, ToCashierID, Title,
        ''' Text, DateSent, DateRead, Deleted, DBTimeStamp, StoreID.
        ''' </summary>
        Public Overloads Function AddMessageRow(ByVal ID As Integer, ByVal FromCashierID As Integer, ByVal ToCashierID As Integer, ByVal Title As String, ByVal Text As String, ByVal DateSent As Date, ByVal DateRead As Date, ByVal Deleted As Boolean, ByVal StoreID As Integer) As clsDrMessage
            Dim rowclsDrMessage As clsDrMessage = CType(Me.NewRow, clsDrMessage)
            ' The ninth slot is DBTimeStamp, the only column that allows DBNull, so no timestamp
            ' is supplied through this overload.
            Dim columnValuesArray() As Object = New Object() {ID, FromCashierID, ToCashierID, Title, Text, DateSent, DateRead, Deleted, Nothing, StoreID}
            rowclsDrMessage.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrMessage)
            Return rowclsDrMessage
        End Function

        ''' <summary>
        ''' The base Clone copies the schema into a new instance from CreateInstance. InitVars then
        ''' points the cached fields at the clone's own columns instead of leaving them unset.
        ''' </summary>
        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As clsDtMessage = CType(MyBase.Clone, clsDtMessage)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Makes the base clone and copy operations produce a clsDtMessage rather than a plain
        ''' DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New clsDtMessage()
        End Function

        ''' <summary>
        ''' Looks up each column by name in the current collection; a missing name leaves its field
        ''' Nothing, and the matching row property then fails. Used after cloning and whenever the
        ''' columns came from somewhere other than InitClass.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcFromCashierID = MyBase.Columns("FromCashierID")
            Me.m_dcToCashierID = MyBase.Columns("ToCashierID")
            Me.m_dcTitle = MyBase.Columns("Title")
            Me.m_dcText = MyBase.Columns("Text")
            Me.m_dcDateSent = MyBase.Columns("DateSent")
            Me.m_dcDateRead = MyBase.Columns("DateRead")
            Me.m_dcDeleted = MyBase.Columns("Deleted")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
        End Sub

        ''' <summary>
        ''' Builds the schema from scratch, in the order that AddMessageRow's array depends on.
        ''' Every column except DBTimeStamp rejects DBNull, so those nine values must all be set
        ''' before Rows.Add accepts a row.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New System.Data.DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcFromCashierID = New System.Data.DataColumn("FromCashierID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcFromCashierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFromCashierID)
            Me.m_dcToCashierID = New System.Data.DataColumn("ToCashierID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcToCashierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcToCashierID)
            Me.m_dcTitle = New System.Data.DataColumn("Title", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTitle.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTitle)
            Me.m_dcText = New System.Data.DataColumn("Text", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcText.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcText)
            Me.m_dcDateSent = New System.Data.DataColumn("DateSent", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcDateSent.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDateSent)
            Me.m_dcDateRead = New System.Data.DataColumn("DateRead", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcDateRead.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDateRead)
            Me.m_dcDeleted = New System.Data.DataColumn("Deleted", GetType(Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcDeleted.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDeleted)
            ' Binary timestamp column, the only nullable one; rows test and clear it with
            ' IsDBTimeStampNull and SetDBTimeStampNull.
            Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcStoreID = New System.Data.DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
        End Sub

        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes NewRow produce a clsDrMessage. The row
        ''' stays detached until it is passed to AddMessageRow or Rows.Add.
        ''' </summary>
        Public Function NewMessageRow() As clsDrMessage
            Return CType(Me.NewRow, clsDrMessage)
        End Function

        ''' <summary>
        ''' The base table calls this hook to construct rows, so NewRow and the table's loading
        ''' paths yield clsDrMessage instances.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrMessage(builder)
        End Function

        ''' <summary>
        ''' Reports the typed row class to the base table.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrMessage)
        End Function

        ''' <summary>
        ''' The base handler runs first. The typed event then receives the same row, cast to
        ''' clsDrMessage, and the same action; the three overrides below follow the same pattern.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent MessageRowChanged(Me, New clsDtMessageRowChangeEventArgs(CType(e.Row, clsDrMessage), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent MessageRowChanging(Me, New clsDtMessageRowChangeEventArgs(CType(e.Row, clsDrMessage), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent MessageRowDeleted(Me, New clsDtMessageRowChangeEventArgs(CType(e.Row, clsDrMessage), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent MessageRowDeleting(Me, New clsDtMessageRowChangeEventArgs(CType(e.Row, clsDrMessage), e.Action))
        End Sub

        ''' <summary>
        ''' Removes the row from the collection outright; removing a row that is not in this table
        ''' raises an exception from the collection.
        ''' </summary>
        Public Sub RemoveMessageRow(ByVal row As clsDrMessage)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by the four typed row events above.
        ''' </summary>
        Public Delegate Sub MessageRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtMessageRowChangeEventArgs)
    End Class

    Friend Class clsDrMessage
        Inherits System.Data.DataRow
        ''' <summary>
        ''' Owning table, cached once in the constructor so each property can reach the column
        ''' objects without a cast.
        ''' </summary>
        Private m_dtMessage As clsDtMessage

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table, so Table is available here.
            Me.m_dtMessage = CType(Me.Table, clsDtMessage)
        End Sub

        Public Property ID() As Integer
            Get
                ' With Option Strict Off, CType of a DBNull value throws InvalidCastException.
                ' This can happen on a detached row whose column has not been set yet, and the
                ' same applies to the other non-nullable getters.
                Return CType(Me(Me.m_dtMessage.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtMessage.IDColumn) = value
            End Set
        End Property

        Public Property FromCashierID() As Integer
            Get
                Return CType(Me(Me.m_dtMessage.FromCashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtMessage.FromCashierIDColumn) = value
            End Set
        End Property

        Public Property ToCashierID() As Integer
            Get
                Return CType(Me(Me.m_dtMessage.ToCashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtMessage.ToCashierIDColumn) = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return CType(Me(Me.m_dtMessage.TitleColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtMessage.TitleColumn) = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return CType(Me(Me.m_dtMessage.TextColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtMessage.TextColumn) = value
            End Set
        End Property

        Public Property DateSent() As Date
            Get
                Return CType(Me(Me.m_dtMessage.DateSentColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtMessage.DateSentColumn) = value
            End Set
        End Property

        Public Property DateRead() As Date
            Get
                Return CType(Me(Me.m_dtMessage.DateReadColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtMessage.DateReadColumn) = value
            End Set
        End Property

        Public Property Deleted() As Boolean
            Get
                Return CType(Me(Me.m_dtMessage.DeletedColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtMessage.DeletedColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Only this getter wraps the failed cast. A DBNull value makes CType throw
        ''' InvalidCastException, which is rethrown as StrongTypingException with the original as
        ''' its inner exception; callers check IsDBTimeStampNull first to avoid it.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtMessage.DBTimeStampColumn), Byte())
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtMessage.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Tests the stored value for DBNull without casting, so it never throws the way the getter
        ''' does.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtMessage.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which the column allows because AllowDBNull is True.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtMessage.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtMessage.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtMessage.StoreIDColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the typed row and the action from the base change arguments into the typed events.
    ''' </summary>
    Friend Class clsDtMessageRowChangeEventArgs
        Inherits System.EventArgs
        Private eventRow As clsDrMessage
        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrMessage, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrMessage
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class

''' <summary>
''' Data set wrapper that owns the typed message table and keeps dtMessage bound to it across
''' construction, cloning, XML reading and deserialization.
''' </summary>
Friend Class clsDsMessage
    Inherits System.Data.DataSet

    Private dtMessage As clsDbMessage.clsDtMessage
    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode; both constructors start it at
    ''' IncludeSchema.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode

    '''<summary>
    '''Constructor with no arguments. Calls Initialization functions
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me._schemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' BeginInit and EndInit bracket InitClass so the schema is built as a single
        ' initialization.
        Me.BeginInit()
        Me.InitClass()
        ' Any later removal of a table or relation calls SchemaChanged, which rebinds dtMessage.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    '''<summary>
    '''Constructor with serialization parameter, calls Initialization functions
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' False tells the base class not to build the schema itself; the code below does that.
        MyBase.New(info, context, False)
        Me._schemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Dim isBinarySerialized As Boolean = Me.IsBinarySerialized(info, context)
        ' Binary path: the tables come from the base constructor, so only dtMessage is bound.
        ' InitVars(False) skips column binding on the table, then the handlers are attached and
        ' the constructor returns early.
        If (isBinarySerialized = True) Then
            Me.InitVars(False)
            Dim SCSchemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, SCSchemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, SCSchemaChangedHandler1
            Return
        End If
        ' XML path: the schema text is stored under the XmlSchema entry.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        'This code is needed to resolve changes with Framework 4.5 around how the schema is written to an XML file
        'before the code in this section would just initialize the dataset with the XML file
        'Now it just reads the schema because initializing it with the XML file is redundant since it happens down below
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' The schema goes into a plain DataSet first. Its Message table is wrapped in a typed
            ' table and the data set settings are copied across. Merge with
            ' MissingSchemaAction.Add then brings in any other tables or columns the schema
            ' declares, and InitVars binds the fields to the result.
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If ds.Tables("Message") IsNot Nothing Then
                MyBase.Tables.Add(New clsDbMessage.clsDtMessage(ds.Tables("Message")))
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
            ' ExcludeSchema: the schema text is applied directly to this data set.
            Me.ReadXmlSchema(New Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after either branch has set up the schema.
        Me.GetSerializationData(info, context)

        ' Handlers are attached only once loading is finished, so SchemaChanged is not called
        ' during deserialization.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Message() As clsDbMessage.clsDtMessage
        Get
            ' Returns Nothing when no table named Message is present, for example after it has
            ' been removed.
            Return Me.dtMessage
        End Get
    End Property

    ''' <summary>
    ''' Plain field-backed override; Clone copies it to the new instance.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged, as Relations below does.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the fixed schema through InitClass, the same path the public constructor uses.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The base Clone copies the schema into a new clsDsMessage. InitVars then binds that
        ' instance's dtMessage and its columns, and the serialization mode is copied because the
        ' clone does not carry it over.
        Dim cln As clsDsMessage = CType(MyBase.Clone, clsDsMessage)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps Tables and Relations out of designer serialization.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' XML read path, with the same two branches as the serialization constructor but reading
    ''' schema and data from one reader.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties the tables and relations so the newly read schema is not added on top
            ' of the existing one.
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If ds.Tables("Message") IsNot Nothing Then
                MyBase.Tables.Add(New clsDbMessage.clsDtMessage(ds.Tables("Message")))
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
            ' ExcludeSchema: reads data into the schema the data set already has, then rebinds the
            ' fields.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces this data set's schema by writing it to memory and parsing it back.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds after writing; otherwise the reader would start at the end of the stream and
        ' find no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType throws if a table named Message exists but is not a clsDtMessage. A missing table
        ' leaves dtMessage Nothing, and the null check below then skips column binding.
        Me.dtMessage = CType(MyBase.Tables("Message"), clsDbMessage.clsDtMessage)
        If (initTable = True) Then
            If (Not (Me.dtMessage) Is Nothing) Then
                Me.dtMessage.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fixes the data set name, prefix, namespace and options, then creates the typed table and
    ''' adds it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "Message"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Message.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtMessage = New clsDbMessage.clsDtMessage()
        MyBase.Tables.Add(Me.dtMessage)
    End Sub

    ''' <summary>
    ''' Returning False keeps the Message property out of designer serialization.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeMessage() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a rebind; additions leave dtMessage as it is.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Describes this data set to XML schema tools as a sequence of any element in its namespace.
    ''' The data set schema is added to the set unless an identical one is already there.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsMessage = New clsDsMessage()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' When the set already holds schemas for this namespace, each one is written out and
        ' compared byte for byte with this data set's schema.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Lengths must match before any bytes are read; for example, a 900-byte schema
                    ' is skipped against a 901-byte one straight away.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Reads both streams in step and stops at the first differing byte, so
                        ' reaching the end of s1 means every byte matched.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Both memory streams are closed whether the method returns from inside the loop
                ' or falls through.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' No identical schema was found, so this one is added and the same complex type is
        ' returned.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Data set level delegate with the same signature as the table's MessageRowChangeEventHandler.
    ''' </summary>
    Public Delegate Sub MessageRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbMessage.clsDtMessageRowChangeEventArgs)
End Class
