' Defines a typed single-table store for macro event records: seven required Integer columns plus
' a nullable Byte() DBTimeStamp column, a row type, row-change event arguments, and a DataSet that
' hosts the table. clsDsMacroEvent creates the table in its InitClass and keeps it in
' dtMacroEvent. The table keeps its DataColumn objects in fields, and each row reads its values
' through the table it captured when it was built. After anything that rebuilds or copies the
' schema (Clone, deserialization, XML reading, removing a table), the matching InitVars must run
' so the cached table and column references point at live objects. Row changes raised by the
' DataTable base are raised again as typed events that carry the typed row.
Option Strict Off
Option Explicit On

Imports System

Partial Friend NotInheritable Class clsDbMacroEvent

    Partial Friend Class clsDtMacroEvent
        Inherits System.Data.TypedTableBase(Of clsDrMacroEvent)

        ''' <summary>
        ''' These column fields are set by InitClass, which creates the columns, and by InitVars,
        ''' which looks them up by name. Lookup by a name that is absent from Columns leaves the
        ''' field Nothing.
        ''' </summary>
        Private m_dcID As System.Data.DataColumn

        Private m_dcMacroID As System.Data.DataColumn

        Private m_dcMessage As System.Data.DataColumn

        Private m_dcParamL As System.Data.DataColumn

        Private m_dcParamH As System.Data.DataColumn

        Private m_dcTime As System.Data.DataColumn

        Private m_dchWnd As System.Data.DataColumn

        Private m_dcDBTimeStamp As System.Data.DataColumn

        ''' <summary>
        ''' The four typed events are raised by the On* overrides below, after the base handlers
        ''' run. Each passes the row cast to clsDrMacroEvent together with the base DataRowAction.
        ''' </summary>
        Public Event MacroEventRowChanging As MacroEventRowChangeEventHandler

        Public Event MacroEventRowChanged As MacroEventRowChangeEventHandler

        Public Event MacroEventRowDeleting As MacroEventRowChangeEventHandler

        Public Event MacroEventRowDeleted As MacroEventRowChangeEventHandler

        ''' <summary>
        ''' Values are assigned by position, so the array order must match the column order that
        ''' InitClass adds. Only seven values are given for eight columns, so DBTimeStamp keeps the
        ''' new row's default of DBNull, which its AllowDBNull = true permits. Rows.Add then raises
        ''' the changing and changed events with Action Add, and these reach the typed events.
        ''' </summary>
        Public Overloads Function AddMacroEventRow(ByVal ID As Integer, ByVal MacroID As Integer, ByVal Message As Integer, ByVal ParamL As Integer, ByVal ParamH As Integer, ByVal Time As Integer, ByVal hWnd As Integer) As clsDrMacroEvent
            Dim rowclsDrMacroEvent As clsDrMacroEvent = CType(Me.NewRow,clsDrMacroEvent)
            Dim columnValuesArray() As Object = New Object() {ID, MacroID, Message, ParamL, ParamH, Time, hWnd}
            rowclsDrMacroEvent.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrMacroEvent)
            Return rowclsDrMacroEvent
        End Function

        Public Overrides Function Clone() As System.Data.DataTable
            ' MyBase.Clone builds the copy through CreateInstance and copies the schema. InitVars
            ' then rebinds the copy's column fields, by name, to the copy's own columns.
            Dim cln As clsDtMacroEvent = CType(MyBase.Clone,clsDtMacroEvent)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As System.Data.DataTable
            ' Makes the base create copies of this typed class rather than a plain DataTable, so
            ' the CType in Clone succeeds.
            Return New clsDtMacroEvent()
        End Function

        ''' <summary>
        ''' Lookup is by column name, so any table carrying these names can be rebound. For example,
        ''' a table rebuilt from an XML schema gets its fields pointed at its new columns.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcMacroID = MyBase.Columns("MacroID")
            Me.m_dcMessage = MyBase.Columns("Message")
            Me.m_dcParamL = MyBase.Columns("ParamL")
            Me.m_dcParamH = MyBase.Columns("ParamH")
            Me.m_dcTime = MyBase.Columns("Time")
            Me.m_dchWnd = MyBase.Columns("hWnd")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The column order here fixes the ItemArray positions that AddMacroEventRow relies on. The
        ''' seven Integer columns reject DBNull; only DBTimeStamp accepts it, which is why the row
        ''' type has null helpers only for that column.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New System.Data.DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcMacroID = New System.Data.DataColumn("MacroID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcMacroID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcMacroID)
            Me.m_dcMessage = New System.Data.DataColumn("Message", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcMessage.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcMessage)
            Me.m_dcParamL = New System.Data.DataColumn("ParamL", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcParamL.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcParamL)
            Me.m_dcParamH = New System.Data.DataColumn("ParamH", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcParamH.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcParamH)
            Me.m_dcTime = New System.Data.DataColumn("Time", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcTime.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTime)
            Me.m_dchWnd = New System.Data.DataColumn("hWnd", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dchWnd.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dchWnd)
            Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast holds. The row stays detached until
        ''' it is passed to Rows.Add, and adding it before every Integer column is set fails because
        ''' those columns reject DBNull.
        ''' </summary>
        Public Function NewMacroEventRow() As clsDrMacroEvent
            Return CType(Me.NewRow,clsDrMacroEvent)
        End Function

        ''' <summary>
        ''' The base calls this factory for every row it creates, which is what makes the casts to
        ''' clsDrMacroEvent elsewhere valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrMacroEvent(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrMacroEvent)
        End Function

        ''' <summary>
        ''' The base call comes first, so untyped RowChanged handlers run before the typed
        ''' MacroEventRowChanged handlers.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent MacroEventRowChanged(Me, New clsDtMacroEventRowChangeEventArgs(CType(e.Row,clsDrMacroEvent), e.Action))
        End Sub

        ''' <summary>
        ''' An exception from any handler here propagates out and cancels the change. If an untyped
        ''' handler throws, the typed MacroEventRowChanging event is never raised.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent MacroEventRowChanging(Me, New clsDtMacroEventRowChangeEventArgs(CType(e.Row,clsDrMacroEvent), e.Action))
        End Sub

        ''' <summary>
        ''' Same ordering as OnRowChanged: base RowDeleted handlers run first, then the typed event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent MacroEventRowDeleted(Me, New clsDtMacroEventRowChangeEventArgs(CType(e.Row,clsDrMacroEvent), e.Action))
        End Sub

        ''' <summary>
        ''' The delete is cancelled if a handler of either kind throws, and the typed event is
        ''' skipped when a base handler throws.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent MacroEventRowDeleting(Me, New clsDtMacroEventRowChangeEventArgs(CType(e.Row,clsDrMacroEvent), e.Action))
        End Sub

        ''' <summary>
        ''' DataRowCollection.Remove deletes the row and accepts that change at once, so no pending
        ''' deletion is left for a later update to send.
        ''' </summary>
        Public Sub RemoveMacroEventRow(ByVal row As clsDrMacroEvent)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub MacroEventRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtMacroEventRowChangeEventArgs)
    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrMacroEvent
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Set once in the constructor from the row's owning table; every property reads its column
        ''' through this reference.
        ''' </summary>
        Private m_dtMacroEvent As clsDtMacroEvent

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast throws if the builder belongs to a table that is not a clsDtMacroEvent.
            Me.m_dtMacroEvent = CType(Me.Table,clsDtMacroEvent)
        End Sub

        ''' <summary>
        ''' The Integer getters cast the stored value directly. On a detached new row whose column
        ''' is still DBNull, that cast throws InvalidCastException.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtMacroEvent.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMacroEvent.IDColumn) = Value
            End Set
        End Property

        Public Property MacroID() As Integer
            Get
                Return CType(Me(Me.m_dtMacroEvent.MacroIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMacroEvent.MacroIDColumn) = Value
            End Set
        End Property

        Public Property Message() As Integer
            Get
                Return CType(Me(Me.m_dtMacroEvent.MessageColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMacroEvent.MessageColumn) = Value
            End Set
        End Property

        Public Property ParamL() As Integer
            Get
                Return CType(Me(Me.m_dtMacroEvent.ParamLColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMacroEvent.ParamLColumn) = Value
            End Set
        End Property

        Public Property ParamH() As Integer
            Get
                Return CType(Me(Me.m_dtMacroEvent.ParamHColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMacroEvent.ParamHColumn) = Value
            End Set
        End Property

        Public Property Time() As Integer
            Get
                Return CType(Me(Me.m_dtMacroEvent.TimeColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMacroEvent.TimeColumn) = Value
            End Set
        End Property

        Public Property hWnd() As Integer
            Get
                Return CType(Me(Me.m_dtMacroEvent.hWndColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMacroEvent.hWndColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' When the column holds DBNull, the Byte() cast fails and the InvalidCastException is
        ''' rethrown as a StrongTypingException with the original as its inner exception. Callers
        ''' should test IsDBTimeStampNull first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtMacroEvent.DBTimeStampColumn),Byte())
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtMacroEvent.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtMacroEvent.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Writes DBNull, the value IsDBTimeStampNull tests for; the column's AllowDBNull =
            ' true allows it.
            Me(Me.m_dtMacroEvent.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtMacroEventRowChangeEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' The row and action are fixed in the constructor and exposed read-only, so handlers see
        ''' exactly the row instance and action the table raised.
        ''' </summary>
        Private eventRow As clsDrMacroEvent

        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrMacroEvent, ByVal action As System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrMacroEvent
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
''' DataSet hosting the MacroEvent table. dtMacroEvent caches that table and is refreshed by
''' InitVars whenever the Tables collection is rebuilt or loses a table.
''' </summary>
Friend Class clsDsMacroEvent
    Inherits System.Data.DataSet

    Private dtMacroEvent As clsDbMacroEvent.clsDtMacroEvent

    ''' <summary>
    ''' Starts as IncludeSchema and is set to the same value again by InitClass.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket the schema setup. SchemaChanged is attached only after the
        ' table exists, and it reacts only to removals.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing false stops the base from building the schema out of info, so this constructor
        ' builds it itself in one of the branches below.
        MyBase.New(info, context, false)
        ' In the binary form the tables already exist after the base call, so only the
        ' dtMacroEvent reference is refreshed; the table's column fields are left as they are.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema must be in place before GetSerializationData loads rows into it. The mode
        ' decides whether the typed table is built by hand or the schema is read straight in.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            ' If the schema has no MacroEvent table, nothing is wrapped and dtMacroEvent ends up
            ' Nothing after InitVars. The DataSet-level properties are still copied either way.
            If (Not (ds.Tables("MacroEvent")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbMacroEvent.clsDtMacroEvent(ds.Tables("MacroEvent")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in any other tables or columns the schema defines.
            ' preserveChanges = false lets the incoming content take precedence.
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized data into the schema that was just built; this would fail if it ran
        ' before the schema setup.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property MacroEvent() As clsDbMacroEvent.clsDtMacroEvent
        Get
            ' Returns Nothing once the MacroEvent table has been removed, because SchemaChanged
            ' then re-runs InitVars.
            Return Me.dtMacroEvent
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(true),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As clsDsMacroEvent = CType(MyBase.Clone,clsDsMacroEvent)
        cln.InitVars
        ' The mode is copied by hand so the clone serializes the same way as its source.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning false keeps designer serialization from writing out the Tables collection.
        Return false
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        ' Returning false keeps designer serialization from writing out the Relations collection.
        Return false
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the existing tables first. Otherwise adding a second table named
            ' MacroEvent would throw a duplicate-name error.
            Me.Reset
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("MacroEvent")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbMacroEvent.clsDtMacroEvent(ds.Tables("MacroEvent")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Reads straight into the current schema, then refreshes the cached table and its
            ' columns.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound because the writer leaves it at the end, and XmlSchema.Read would
        ' otherwise find no content.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' The parameterless form also rebinds the table's column fields.
        Me.InitVars(true)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Tables("MacroEvent") returns Nothing when the table is absent, so the field becomes
        ' Nothing. A table with that name that is not the typed class makes the CType throw.
        Me.dtMacroEvent = CType(MyBase.Tables("MacroEvent"),clsDbMacroEvent.clsDtMacroEvent)
        If (initTable = true) Then
            If (Not (Me.dtMacroEvent) Is Nothing) Then
                Me.dtMacroEvent.InitVars
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' InitClass sets the DataSet identity and creates the one typed table. It runs inside
        ' BeginInit and EndInit from both the constructor and InitializeDerivedDataSet.
        Me.DataSetName = "MacroEvent"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/MacroEvent.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtMacroEvent = New clsDbMacroEvent.clsDtMacroEvent()
        MyBase.Tables.Add(Me.dtMacroEvent)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeMacroEvent() As Boolean
        ' By the ShouldSerialize naming convention, this keeps the MacroEvent property out of
        ' designer serialization.
        Return false
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Additions are ignored; only a removal refreshes dtMacroEvent, so the cached reference
        ' never outlives its table.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsMacroEvent = New clsDsMacroEvent()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Schemas already registered under the same target namespace are compared byte for byte
        ' with this one, so an identical schema is not added twice.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Length is checked first as a cheap filter. For two 10-byte schemas that
                    ' differ at index 4, the loop stops with s1.Position at 5, not 10, so the
                    ' search moves on to the next schema.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block closes both streams whether the method returns early on a
                ' match or falls through to xs.Add.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub MacroEventRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbMacroEvent.clsDtMacroEventRowChangeEventArgs)
End Class
