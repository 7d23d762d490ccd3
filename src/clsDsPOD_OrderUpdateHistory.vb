' Wraps a single order-update-history table in a typed DataSet so that it can be created empty,
' cloned, and round-tripped through binary serialization, XML and XML schema. The constructor and
' the reset path both call InitClass, which sets the dataset identity and adds a new typed table.
' The paths that rebuild the table collection instead finish with InitVars, which looks the typed
' table up in Tables by name and stores it in the cached field. A CollectionChanged handler on
' Tables and Relations calls InitVars on removals, so the cached field does not keep a table that
' has been taken out. When the schema travels with the data, the payload is first read into a
' plain DataSet, the table is re-created as the typed class, and the rest is merged in.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Friend Class clsDsPOD_OrderUpdateHistory
    Inherits DataSet
    
    ''' <summary>
    ''' Cached typed view of the table named POD_OrderUpdateHistory in Tables; it is Nothing
    ''' whenever no table of that name is present, so callers of the property must allow for that.
    ''' </summary>
    Private dtPOD_OrderUpdateHistory As clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory
    
    ''' <summary>
    ''' Defaults to IncludeSchema; InitClass assigns the same value again, and Clone copies it so
    ''' that a clone serializes the same way.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket InitClass, and the schema handlers are attached before
        ' EndInit so that any later table removal refreshes the cached field.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Passing False stops the base constructor from reading the serialized content itself, so
        ' the branches below decide how the schema and data are restored.
        MyBase.New(info, context, false)
        ' For a binary payload the base has already rebuilt the tables, so only the cached field
        ' is bound; InitVars(False) skips the table's own InitVars.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For an XML payload the schema text is stored under the XmlSchema key.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' The schema is loaded into a plain DataSet first so the table can be re-created as
            ' the typed class; the Merge with MissingSchemaAction.Add then brings in anything else
            ' the schema defines.
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("POD_OrderUpdateHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory(ds.Tables("POD_OrderUpdateHistory")))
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
            ' Otherwise the schema is read straight into this instance, without the typed
            ' re-creation done above.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is restored only after the schema is in place, because it is loaded into the
        ' tables just built.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Returns the cached field rather than doing a fresh lookup, so it reflects the most recent
    ''' InitVars call.
    ''' </summary>
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property POD_OrderUpdateHistory() As clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory
        Get
            Return Me.dtPOD_OrderUpdateHistory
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
    
    ''' <summary>
    ''' These shadows only hide the collections from designer serialization; they return the base
    ''' collections unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Runs the same setup as the public constructor when the base needs the derived schema
    ''' rebuilt.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As DataSet
        ' InitVars rebinds the clone's cached field to the table held in the clone's own Tables.
        Dim cln As clsDsPOD_OrderUpdateHistory = CType(MyBase.Clone,clsDsPOD_OrderUpdateHistory)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning False makes designer serialization skip the Tables and Relations collections.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' Reset clears the existing tables first; the same sequence as the deserialization
        ' constructor then follows: read into a plain DataSet, re-create the typed table, copy the
        ' properties, merge.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("POD_OrderUpdateHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory(ds.Tables("POD_OrderUpdateHistory")))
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
            ' Without an included schema the XML is read into the existing tables, and only the
            ' cached field is rebound afterwards.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' The stream is rewound after writing; without the rewind XmlSchema.Read would start at
        ' the end of the stream and find nothing to parse.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        ' This default overload also runs the typed table's own InitVars.
        Me.InitVars(true)
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' A table under this name must be of the typed class for the cast to succeed; if none
        ' exists the field becomes Nothing and the table's InitVars is skipped.
        Me.dtPOD_OrderUpdateHistory = CType(MyBase.Tables("POD_OrderUpdateHistory"),clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory)
        If (initTable = true) Then
            If (Not (Me.dtPOD_OrderUpdateHistory) Is Nothing) Then
                Me.dtPOD_OrderUpdateHistory.InitVars
            End If
        End If
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        ' The dataset name and namespace fixed here are what GetSchemaSerializable writes out and
        ' what GetTypedDataSetSchema uses for the xs:any namespace.
        Me.DataSetName = "POD_OrderUpdateHistory"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/POD_OrderUpdateHistory.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtPOD_OrderUpdateHistory = New clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory()
        MyBase.Tables.Add(Me.dtPOD_OrderUpdateHistory)
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializePOD_OrderUpdateHistory() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a rebind, so a table added later under the same name is picked up
        ' only at the next InitVars call.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        ' A throwaway instance supplies the namespace and schema; the returned type is a sequence
        ' holding a single xs:any in that namespace.
        Dim ds As clsDsPOD_OrderUpdateHistory = New clsDsPOD_OrderUpdateHistory()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        ' If the set already holds schemas for this namespace, each one is serialized and compared
        ' byte for byte with this dataset's schema, and an identical one means nothing is added.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try 
                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,XmlSchema)
                    ' s2 is truncated before each candidate so that bytes left over from an
                    ' earlier, longer schema are not compared.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Lengths are compared first; the inner loop then reads both streams until a
                    ' byte differs or s1 runs out, e.g. two 500-byte schemas differing at index
                    ' 120 stop with s1.Position at 121, which is not a match.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                ' The Finally block closes both streams, including on the early Return of a match.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' No identical schema was found, so this dataset's schema is added to the set before the
        ' type is returned.
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub POD_OrderUpdateHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistoryRowChangeEventArgs)
    
End Class
