' A typed DataSet that holds one table named "TenderEntry", of type
' clsDbTenderEntry.clsDtTenderEntry, and exposes it through the TenderEntry property. The public
' constructor builds the schema in InitClass. The deserializing constructor and
' ReadXmlSerializable rebuild it from XML. The cached dtTenderEntry field is found again by name
' in InitVars, which must run after anything that replaces or removes tables; Clone,
' ReadXmlSerializable and the SchemaChanged handler all call it. GetTypedDataSetSchema gives this
' schema to an XmlSchemaSet and adds it only when no byte-identical schema with the same target
' namespace is already there.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Xml
Imports System.ComponentModel

Friend Class clsDsTenderEntry
    Inherits Global.System.Data.DataSet
#Region "Data Members"
    ''' <summary>
    ''' Cached reference to the "TenderEntry" table, set by InitClass and InitVars; it is Nothing if
    ''' the loaded schema had no table of that name.
    ''' </summary>
    Private dtTenderEntry As clsDbTenderEntry.clsDtTenderEntry
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode; Clone copies it by hand because it
    ''' is not part of the base DataSet state.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
#End Region

#Region "Constructors"
    <System.Diagnostics.DebuggerStepThrough()> Public Sub New()
        Me.BeginInit()
        Me.InitClass()
        ' The handlers are attached after InitClass, and SchemaChanged reacts only to removals, so
        ' adding the table during setup does not re-run InitVars.
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing False stops the base constructor from building the schema, so this constructor
        ' restores the schema itself below.
        MyBase.New(info, context, False)
        ' With binary serialization the base has already restored the tables, so only the field is
        ' re-pointed, and InitVars(False) skips the table's own InitVars.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' The embedded schema is parsed into a scratch DataSet; TenderEntry is re-created as the
        ' typed table, dataset-level settings are copied, and Merge with MissingSchemaAction.Add
        ' brings in any other tables.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet

            ds.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))

            If Not (ds.Tables("TenderEntry") Is Nothing) Then
                Tables.Add(New clsDbTenderEntry.clsDtTenderEntry(ds.Tables("TenderEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema is in place, because the data is read into
        ' those tables.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub
#End Region

#Region "Properties"
    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> Public ReadOnly Property TenderEntry() As clsDbTenderEntry.clsDtTenderEntry
        Get
            Return Me.dtTenderEntry
        End Get
    End Property
#End Region

#Region "Overridden Properties"
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Runs the same schema setup as the public constructor but attaches no schema-changed
    ''' handlers.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Public Overrides Function Clone() As System.Data.DataSet
        ' The base Clone copies the schema into a new instance of this type; InitVars then points
        ' the clone's field at its own table rather than leaving it unset.
        Dim cln As clsDsTenderEntry = CType(MyBase.Clone, clsDsTenderEntry)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and in ShouldSerializeRelations keeps designers from persisting the
    ''' table and relation collections.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the current tables first; otherwise adding a second "TenderEntry" table
            ' would fail on the duplicate name.
            Me.Reset()
            Dim ds As New DataSet
            ds.ReadXml(reader)

            If Not (ds.Tables("TenderEntry") Is Nothing) Then
                Tables.Add(New clsDbTenderEntry.clsDtTenderEntry(ds.Tables("TenderEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back, and Position must return to 0 or the
        ' reader would start at the end of the stream.
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The table is found by name, so the field follows whatever table currently holds that
        ' name; CType throws if that table is not a clsDtTenderEntry.
        Me.dtTenderEntry = CType(MyBase.Tables("TenderEntry"), clsDbTenderEntry.clsDtTenderEntry)
        If (initTable = True) Then
            If Not (Me.dtTenderEntry Is Nothing) Then
                Me.dtTenderEntry.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitClass()
        ' The Namespace set here becomes the schema's target namespace, which
        ' GetTypedDataSetSchema uses to find existing schemas in the set.
        Me.DataSetName = "TenderEntry"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TenderEntry.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtTenderEntry = New clsDbTenderEntry.clsDtTenderEntry
        Me.Tables.Add(Me.dtTenderEntry)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Function ShouldSerializeTenderEntry() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' After a removal the cached reference could point at a table that is no longer in the
        ' set, so it is looked up again.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New clsDsTenderEntry
        Dim type As New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence
        ' The returned type is a sequence holding a single xs:any wildcard in this DataSet's
        ' namespace; the full schema goes into the set itself.
        Dim any As New System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New System.IO.MemoryStream
            Dim s2 As New System.IO.MemoryStream
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' A length check comes first as a cheap filter; then bytes are compared until
                    ' the first mismatch. For example, two 500-byte schemas that match throughout
                    ' leave s1.Position at 500, so the type is returned without adding a
                    ' duplicate.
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
                ' The streams are closed on both the early return and the fall-through path.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when the namespace is absent from the set or none of its schemas matches byte
        ' for byte.
        xs.Add(dsSchema)
        Return type
    End Function
#End Region

    ''' <summary>
    ''' Signature for handlers of row-change events on the TenderEntry table, carrying that table's
    ''' row-change argument type.
    ''' </summary>
    Public Delegate Sub TenderEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTenderEntry.clsDtTenderEntryRowChangeEventArgs)
End Class
