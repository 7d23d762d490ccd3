' Defines a typed DataSet that holds one clsDtTouchScreenKeyboard table named
' "TouchScreenKeyboard" and caches it in a field. The default constructor builds the schema in
' InitClass. The serialization constructor either only rebinds the field (binary) or rebuilds the
' schema from a stored XML schema string. Clone, XML reading and the removal of a table all call
' InitVars, which finds the table by name again so the cached field keeps up with the Tables
' collection. GetTypedDataSetSchema publishes the schema into an XmlSchemaSet for XML
' serialization and skips it when a byte-identical schema is already there.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Friend Class clsDsTouchScreenKeyboard
    Inherits DataSet

    ''' <summary>
    ''' Holds Nothing once a table with this name is no longer in Tables; InitVars resets it.
    ''' </summary>
    Private dtTouchScreenKeyboard As clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard

    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    <DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub
    <DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The False argument keeps the base from building the schema, because this constructor
        ' builds it.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' In the binary format the base has already restored the tables, so only the field is
            ' looked up and the table's own InitVars is skipped.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML path reads the schema text stored under "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("TouchScreenKeyboard")) Is Nothing) Then
                ' The plain table from the schema is wrapped in the typed table class, so later
                ' lookups by name find a clsDtTouchScreenKeyboard.
                MyBase.Tables.Add(New clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard(ds.Tables("TouchScreenKeyboard")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With MissingSchemaAction.Add, any other tables in the schema are added as well.
            ' Passing False for preserveChanges lets incoming values replace current ones.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists, so it has columns to go into.
        Me.GetSerializationData(info, context)

        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property TouchScreenKeyboard() As clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard
        Get
            Return Me.dtTouchScreenKeyboard
        End Get
    End Property
    <System.ComponentModel.BrowsableAttribute(True), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    <DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub
    <DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsTouchScreenKeyboard = CType(MyBase.Clone, clsDsTouchScreenKeyboard)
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
        ' With an embedded schema, Reset clears the current schema and data. The XML is then read
        ' into a plain DataSet, and its table and properties are brought in just as the
        ' serialization constructor does.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("TouchScreenKeyboard")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard(ds.Tables("TouchScreenKeyboard")))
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
            ' Without an embedded schema, the XML loads into the existing typed schema, and
            ' InitVars then refreshes the field.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub
    <DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        ' The schema is written to memory and parsed back. Without rewinding to position 0, the
        ' reader would start at the end of the stream and find nothing.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        InitVars(True)
    End Sub
    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The lookup returns Nothing if no table has this name, and the cast throws if a table
        ' with this name is not the typed class. The Nothing check guards only the first case.
        Me.dtTouchScreenKeyboard = CType(MyBase.Tables("TouchScreenKeyboard"), clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard)
        If (initTable = True) Then
            If (Not (Me.dtTouchScreenKeyboard) Is Nothing) Then
                Me.dtTouchScreenKeyboard.InitVars()
            End If
        End If
    End Sub
    <DebuggerStepThrough()> _
    Private Sub InitClass()
        ' These values set the root name and namespace used by the XML schema and by
        ' GetTypedDataSetSchema.
        Me.DataSetName = "TouchScreenKeyboard"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TouchScreenKeyboard.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

        Me.dtTouchScreenKeyboard = New clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard()
        MyBase.Tables.Add(Me.dtTouchScreenKeyboard)
    End Sub
    <DebuggerStepThrough()> _
    Private Function ShouldSerializeTouchScreenKeyboard() As Boolean
        Return False
    End Function
    <DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub
    <DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsTouchScreenKeyboard = New clsDsTouchScreenKeyboard()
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
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Streams of different lengths cannot match, so the byte comparison runs only
                    ' when the lengths are equal, for example 1200 and 1200.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' The loop stops at the first differing byte. Only a stream read through
                        ' to its end counts as a match, which returns without adding a duplicate
                        ' schema.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Both memory streams are closed on every exit, including the early return when a
                ' match is found.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' This is reached when no schema for the namespace exists or none matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function
    Public Delegate Sub TouchScreenKeyboardRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboardRowChangeEventArgs)
End Class
