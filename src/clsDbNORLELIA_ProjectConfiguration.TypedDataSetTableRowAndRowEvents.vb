' Defines a strongly typed ADO.NET table, row class and event-args type for records with four
' required columns, plus a DataSet that hosts one such table. The table builds its columns and
' produces typed rows through NewRowFromBuilder. It also re-raises the base row change and delete
' notifications as typed events that carry the typed row. Rows read and write their values through
' column fields that the owning table caches, so InitVars must refresh those fields whenever the
' table is cloned or rebuilt. The DataSet re-resolves its table reference after construction,
' deserialization, XML reads, cloning and table removal, and adds its schema to an XmlSchemaSet
' only when no byte-identical copy is already there.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.Serialization

#Region " NORLELIA_ProjectConfiguration "

Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration

    Partial Friend Class clsDtNORLELIA_ProjectConfiguration
        Inherits TypedTableBase(Of clsDrNORLELIA_ProjectConfiguration)

        ''' <summary>
        ''' Cached column objects: InitClass creates them, InitVars rebinds them by name, and every
        ''' row property indexes through them, so they must point into this table's own Columns
        ''' collection.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcProviderID As DataColumn
        Private m_dcOptions As DataColumn
        Private m_dcDBTimeStamp As DataColumn


        ''' <summary>
        ''' Raised from OnRowDeleting and OnRowDeleted with the row cast to the typed row class and
        ''' wrapped together with the original action.
        ''' </summary>
        Public Event NORLELIA_ProjectConfigurationRowDeleting As NORLELIA_ProjectConfigurationRowChangeEventHandler

        Public Event NORLELIA_ProjectConfigurationRowDeleted As NORLELIA_ProjectConfigurationRowChangeEventHandler


        ''' <summary>
        ''' The row should come from this table's NewRow or NewNORLELIA_ProjectConfigurationRow;
        ''' DataRowCollection.Add rejects a row that belongs to another table.
        ''' </summary>
        Public Overloads Sub AddNORLELIA_ProjectConfigurationRow(ByVal row As clsDrNORLELIA_ProjectConfiguration)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates, fills and appends a row in one call. DBTimeStamp gets an empty byte array
        ''' because its column disallows DBNull, and Rows.Add would otherwise fail the not-null
        ''' check.
        ''' </summary>
        Public Overloads Function AddNORLELIA_ProjectConfigurationRow(ByVal ID As Integer, ByVal ProviderID As Integer, ByVal Options As String) As clsDrNORLELIA_ProjectConfiguration
            Dim rowclsDrNORLELIA_ProjectConfiguration As clsDrNORLELIA_ProjectConfiguration
            rowclsDrNORLELIA_ProjectConfiguration = CType(Me.NewRow, clsDrNORLELIA_ProjectConfiguration)
            ' Values are assigned by position, so they must stay in the order of ID,
            ' ProviderID, Options, DBTimeStamp as added in InitClass.
            Dim columnValuesArray() As Object = New Object() {ID, ProviderID, Options, New Byte() {}}
            ' ItemArray writes all four columns in one step; an array longer than the column count
            ' throws ArgumentException.
            rowclsDrNORLELIA_ProjectConfiguration.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrNORLELIA_ProjectConfiguration)
            Return rowclsDrNORLELIA_ProjectConfiguration
        End Function

        ''' <summary>
        ''' The base Clone copies the schema but not the rows, creating the copy through
        ''' CreateInstance. InitVars then repoints the cached column fields at the copy's own
        ''' columns instead of the source table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtNORLELIA_ProjectConfiguration = CType(MyBase.Clone, clsDtNORLELIA_ProjectConfiguration)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets the base Clone and Copy create this subclass, so the cast in Clone succeeds.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtNORLELIA_ProjectConfiguration
        End Function

        ''' <summary>
        ''' Looks each column up by name; a name absent from Columns leaves its field Nothing, and
        ''' the matching row property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcProviderID = Me.Columns("ProviderID")
            Me.m_dcOptions = Me.Columns("Options")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' Creates the four columns. Each one rejects DBNull, so a row cannot be added until every
        ''' column holds a value.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcProviderID = New DataColumn("ProviderID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcProviderID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcProviderID)
            Me.m_dcOptions = New DataColumn("Options", GetType(String), Nothing, MappingType.Element)
            Me.m_dcOptions.AllowDBNull = False
            Me.Columns.Add(Me.m_dcOptions)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        Public Function NewNORLELIA_ProjectConfigurationRow() As clsDrNORLELIA_ProjectConfiguration
            Return CType(Me.NewRow, clsDrNORLELIA_ProjectConfiguration)
        End Function

        ''' <summary>
        ''' Called by the base NewRow; returning the typed row is what makes the CType casts in
        ''' NewNORLELIA_ProjectConfigurationRow and the event overrides valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNORLELIA_ProjectConfiguration(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row class it holds, for example when it builds arrays of
        ''' rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNORLELIA_ProjectConfiguration)
        End Function

        ''' <summary>
        ''' Each of the four overrides calls the base first, so untyped RowChanged-style handlers
        ''' still fire, and then raises the typed counterpart with the same DataRowAction.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' Testing the event's backing field first avoids allocating an args object when no
            ' handler is attached.
            If (Not (Me.NORLELIA_ProjectConfigurationRowChangedEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProjectConfigurationRowChanged(Me, New clsDtNORLELIA_ProjectConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProjectConfiguration), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.NORLELIA_ProjectConfigurationRowChangingEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProjectConfigurationRowChanging(Me, New clsDtNORLELIA_ProjectConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProjectConfiguration), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.NORLELIA_ProjectConfigurationRowDeletedEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProjectConfigurationRowDeleted(Me, New clsDtNORLELIA_ProjectConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProjectConfiguration), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Deleting fires before the row is marked deleted, so a handler can still read its current
        ''' values; Deleted fires afterwards.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.NORLELIA_ProjectConfigurationRowDeletingEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProjectConfigurationRowDeleting(Me, New clsDtNORLELIA_ProjectConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProjectConfiguration), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove drops the row from the collection at once, unlike DataRow.Delete, which only
        ''' marks it; a removed row therefore leaves no pending deletion for a later update.
        ''' </summary>
        Public Sub RemoveNORLELIA_ProjectConfigurationRow(ByVal row As clsDrNORLELIA_ProjectConfiguration)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by all typed change and delete events of the table.
        ''' </summary>
        Public Delegate Sub NORLELIA_ProjectConfigurationRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtNORLELIA_ProjectConfigurationRowChangeEventArgs)

    End Class

    Friend Class clsDrNORLELIA_ProjectConfiguration
        Inherits DataRow

        ''' <summary>
        ''' Owning table captured at construction, so the property accessors can reach its cached
        ''' column fields without a lookup.
        ''' </summary>
        Private m_dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration


        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table, so Me.Table is the table that
            ' called NewRowFromBuilder.
            Me.m_dtNORLELIA_ProjectConfiguration = CType(Me.Table, clsDtNORLELIA_ProjectConfiguration)
        End Sub

        ''' <summary>
        ''' On a row fresh from NewRow whose ID has not been set, the stored value is DBNull, and
        ''' the Integer cast throws InvalidCastException; ProviderID behaves the same way.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtNORLELIA_ProjectConfiguration.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ProjectConfiguration.IDColumn) = value
            End Set
        End Property

        Public Property ProviderID() As Integer
            Get
                Return CType(Me(Me.m_dtNORLELIA_ProjectConfiguration.ProviderIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ProjectConfiguration.ProviderIDColumn) = value
            End Set
        End Property

        Public Property Options() As String
            Get
                Return CType(Me(Me.m_dtNORLELIA_ProjectConfiguration.OptionsColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtNORLELIA_ProjectConfiguration.OptionsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Byte-array column. AddNORLELIA_ProjectConfigurationRow stores an empty array here when
        ''' no value is supplied.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Return CType(Me(Me.m_dtNORLELIA_ProjectConfiguration.DBTimeStampColumn), Byte())
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtNORLELIA_ProjectConfiguration.DBTimeStampColumn) = value
            End Set
        End Property


    End Class


    ''' <summary>
    ''' Immutable args: the row and action are fixed by the constructor and exposed read-only.
    ''' </summary>
    Friend Class clsDtNORLELIA_ProjectConfigurationRowChangeEventArgs
        Inherits EventArgs
        Private eventRow As clsDrNORLELIA_ProjectConfiguration
        Private eventAction As DataRowAction


        Public Sub New(ByVal row As clsDrNORLELIA_ProjectConfiguration, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrNORLELIA_ProjectConfiguration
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

Friend Class clsDsNORLELIA_ProjectConfiguration
    Inherits DataSet

#Region " Member Variables "

    Private dtNORLELIA_ProjectConfiguration As clsDbNORLELIA_ProjectConfiguration.clsDtNORLELIA_ProjectConfiguration
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode; it defaults to IncludeSchema.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = Data.SchemaSerializationMode.IncludeSchema

#End Region ' " Member Variables "

#Region " Constructors "

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Passing False to the base constructor leaves schema and data loading to the code below.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' For binary payloads the base has already restored the tables, so only the table
            ' field is re-resolved; InitVars(False) skips rebinding the table's column fields.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML path the schema travels as a string under the "XmlSchema" key.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' With an included schema, the schema is parsed into a scratch DataSet, its table is
        ' wrapped in the typed table, dataset-level settings are copied, and anything else is
        ' merged in before fields are rebound; otherwise the schema is read straight into this
        ' set.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            ' The typed table is added only when the incoming schema defines a table with that
            ' name; otherwise the cached field stays Nothing after InitVars.
            If IsNothing(ds.Tables("NORLELIA_ProjectConfiguration")) = False Then
                MyBase.Tables.Add(CType(New clsDbNORLELIA_ProjectConfiguration.clsDtNORLELIA_ProjectConfiguration(ds.Tables("NORLELIA_ProjectConfiguration")), DataTable))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings across any tables, columns or relations from the
            ' scratch set that this set does not yet have.
            Me.Merge(ds, False, MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Rows are loaded only now, after the schema they must fit is in place.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

#End Region ' " Constructors "

#Region " Properties "

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Browsable(False)> _
    Public ReadOnly Property NORLELIA_ProjectConfiguration() As clsDbNORLELIA_ProjectConfiguration.clsDtNORLELIA_ProjectConfiguration
        Get
            Return Me.dtNORLELIA_ProjectConfiguration
        End Get
    End Property

    ''' <summary>
    ''' Held in this class's own field, so Clone has to copy it explicitly.
    ''' </summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization; together with ShouldSerializeTables returning False, the
    ''' designer never persists the table collection.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

#End Region ' " Properties "

#Region " Methods "

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The base Clone copies the schema through a new instance; InitVars then binds the copy's
        ' table and column fields to its own objects.
        Dim cln As clsDsNORLELIA_ProjectConfiguration = CType(MyBase.Clone, clsDsNORLELIA_ProjectConfiguration)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If IsNothing(ds.Tables("NORLELIA_ProjectConfiguration")) = False Then
                MyBase.Tables.Add(CType(New clsDbNORLELIA_ProjectConfiguration.clsDtNORLELIA_ProjectConfiguration(ds.Tables("NORLELIA_ProjectConfiguration")), DataTable))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Without an included schema the XML is read directly into the existing typed table,
            ' and InitVars then refreshes the cached references.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written to memory and the stream rewound to position 0, so XmlSchema.Read
        ' parses it from the start.
        Dim stream As MemoryStream = New MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The name lookup returns Nothing when the table is absent, which the check below guards
        ' against.
        Me.dtNORLELIA_ProjectConfiguration = CType(MyBase.Tables("NORLELIA_ProjectConfiguration"), clsDbNORLELIA_ProjectConfiguration.clsDtNORLELIA_ProjectConfiguration)
        If (initTable = True) Then
            If (Not (Me.dtNORLELIA_ProjectConfiguration) Is Nothing) Then
                Me.dtNORLELIA_ProjectConfiguration.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "NORLELIA_ProjectConfiguration"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/NORLELIA_ProjectConfiguration.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Data.SchemaSerializationMode.IncludeSchema
        Me.dtNORLELIA_ProjectConfiguration = New clsDbNORLELIA_ProjectConfiguration.clsDtNORLELIA_ProjectConfiguration
        MyBase.Tables.Add(Me.dtNORLELIA_ProjectConfiguration)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeNORLELIA_ProjectConfiguration() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsNORLELIA_ProjectConfiguration = New clsDsNORLELIA_ProjectConfiguration
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
        Dim any As XmlSchemaAny = New XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As MemoryStream = New MemoryStream
            Dim s2 As MemoryStream = New MemoryStream
            Try
                Dim schema As XmlSchema = Nothing
                ' Candidates are compared by length first and then byte by byte. For two identical
                ' 500-byte schemas the loop ends at Position 500 equal to Length and returns
                ' without adding; if they differ at byte 120, the loop stops at Position 121 and
                ' the next candidate is tried.
                dsSchema.Write(s1)
                Dim schemas As IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, XmlSchema)
                    ' Truncating s2 lets one stream be reused for every candidate schema.
                    s2.SetLength(0)
                    schema.Write(s2)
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
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when xs has no schema for the namespace or none of them matched, so the schema
        ' is added exactly once here.
        xs.Add(dsSchema)
        Return type
    End Function

#End Region ' " Methods "

    Public Delegate Sub NORLELIA_ProjectConfigurationRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbNORLELIA_ProjectConfiguration.clsDtNORLELIA_ProjectConfigurationRowChangeEventArgs)

End Class

#End Region ' " NORLELIA_ProjectConfiguration "
