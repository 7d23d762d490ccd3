' Provides a typed DataSet holding one table named "NORLELIA_AccountHistory", of type
' clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory, cached in a private field that a
' read-only property exposes. The public constructor builds the schema through InitClass. The
' serialization constructor and ReadXmlSerializable rebuild it from a serialized schema or XML,
' then rebind the field through InitVars. SchemaChanged watches the Tables and Relations
' collections and calls InitVars after any removal, so the cached reference is refreshed.
' GetTypedDataSetSchema adds this schema to an XmlSchemaSet unless a byte-identical copy is
' already there.
Option Strict Off
Option Explicit On

Friend Class clsDsNORLELIA_AccountHistory
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Cached typed reference to the table, set by InitClass or InitVars; it is Nothing when the
    ''' collection has no table of that name.
    ''' </summary>
    Private dtNORLELIA_AccountHistory As clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory

    ''' <summary>
    ''' Backing value for the overridden SchemaSerializationMode; Clone copies it onto the clone.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' Handlers are attached only after InitClass has added the table, and SchemaChanged reacts
        ' only to removals anyway.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing False to the base constructor keeps the base from building the schema, so this
        ' constructor builds it below.
        MyBase.New(info, context, False)
        ' In binary form only the field is rebound, because InitVars(False) skips the table's own
        ' InitVars, and the handlers are attached; the XML schema path below is skipped.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' IncludeSchema reads the schema into a scratch DataSet, wraps its matching table in the
        ' typed table class, copies dataset-level settings and merges the rest; otherwise the
        ' schema is read straight into this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("NORLELIA_AccountHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory(ds.Tables("NORLELIA_AccountHistory")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add brings in any tables or columns from ds not
            ' already present after the typed table was added.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property NORLELIA_AccountHistory() As clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory
        Get
            ' Can be Nothing after the table is removed, since InitVars then finds no table by
            ' that name.
            Return Me.dtNORLELIA_AccountHistory
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization; ShouldSerializeTables also returns False for the same
    ''' collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        ' Rebuilds the default schema with the same BeginInit, InitClass, EndInit sequence that
        ' the public constructor uses.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As clsDsNORLELIA_AccountHistory = CType(MyBase.Clone, clsDsNORLELIA_AccountHistory)
        ' InitVars points the clone's field at the table in the clone's own collection, not at
        ' this instance's table.
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps designers from serializing the Tables and Relations collections.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the current tables so the table read from XML is not added next to an
            ' old one; the field is rebound by InitVars at the end.
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("NORLELIA_AccountHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory(ds.Tables("NORLELIA_AccountHistory")))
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
            ' Without an included schema, data is read into the existing schema and the field is
            ' rebound afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream must be rewound after writing, or the reader would start at its end and find
        ' no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' The default overload also calls the table's own InitVars.
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' When no table has that name the lookup gives Nothing, which the check below guards
        ' against before calling into the table.
        Me.dtNORLELIA_AccountHistory = CType(MyBase.Tables("NORLELIA_AccountHistory"), clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory)
        If (initTable = True) Then
            If (Not (Me.dtNORLELIA_AccountHistory) Is Nothing) Then
                Me.dtNORLELIA_AccountHistory.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' The name and namespace set here are what the written schema and XML carry.
        Me.DataSetName = "NORLELIA_AccountHistory"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/NORLELIA_AccountHistory.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtNORLELIA_AccountHistory = New clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory()
        MyBase.Tables.Add(Me.dtNORLELIA_AccountHistory)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeNORLELIA_AccountHistory() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger rebinding; adding a table does not update the field here.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        ' A fresh instance supplies the schema text and namespace.
        Dim ds As clsDsNORLELIA_AccountHistory = New clsDsNORLELIA_AccountHistory()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        ' The returned complex type is a sequence holding one wildcard element limited to this
        ' dataset's namespace.
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Each schema already in the set under the same target namespace is compared byte for byte
        ' with this one, and an exact match returns without adding a duplicate.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' s2 is truncated and reused for each candidate schema.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Schemas of different length cannot match, so they are skipped without a byte
                    ' comparison.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' ReadByte advances both streams before comparing; for two 500-byte
                        ' schemas that first differ at byte 10, the loop stops with s1.Position at
                        ' 10, not 500.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Only reaching the end of s1 means every byte matched.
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
        ' Reached when the namespace is absent or no identical schema was found, so a differing
        ' schema with the same namespace is added as well.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Signature for row change events, carrying the table's own event arguments type.
    ''' </summary>
    Public Delegate Sub NORLELIA_AccountHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistoryRowChangeEventArgs)

End Class
