' Defines a strongly typed row for a task pad table, the event arguments that carry such a row
' with its change action, and a DataSet that holds one table named Taskpad. Row properties read
' and write cells through column objects held by the owning table, and they turn DBNull cast
' failures into StrongTypingException, with IsXNull and SetXNull helpers for the nullable columns.
' The DataSet builds its table in InitClass and keeps its dtTaskpad field bound to the table named
' Taskpad via InitVars. It rebinds that field after deserialization, cloning, XML reads and table
' or relation removal. GetTypedDataSetSchema adds the DataSet's schema to a schema set only when
' an identical one is not already present.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents strongly named DataRow class.
'''</summary>
Partial Friend NotInheritable Class clsDbTaskpad

    Partial Friend Class clsDrTaskpad
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Every accessor uses this table's column objects to index into the row, so each property
        ''' depends on this field referring to the owning table before use.
        ''' </summary>
        Private m_dtTaskpad As clsDbTaskpad.clsDtTaskpad

        Public Property TaskpadName() As String
            Get
                ' This is a plain cast with no Try, so a DBNull cell here surfaces as the
                ' InvalidCastException from CType rather than as a StrongTypingException.
                Return CType(Me(Me.m_dtTaskpad.TaskpadNameColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtTaskpad.TaskpadNameColumn) = value
            End Set
        End Property

        Public Property Layout() As Integer
            Get
                ' CType of DBNull to Integer throws InvalidCastException, which is rewrapped so
                ' callers see a StrongTypingException with the original as the inner exception.
                ' Check IsLayoutNull first to avoid it.
                Try
                    Return CType(Me(Me.m_dtTaskpad.LayoutColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'Layout' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Integer)
                Me(Me.m_dtTaskpad.LayoutColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when the Layout cell holds DBNull, which is the case in which reading Layout
        ''' throws.
        ''' </summary>
        Public Function IsLayoutNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpad.LayoutColumn)
        End Function

        Public Sub SetLayoutNull()
            ' Stores DBNull, so IsLayoutNull reports True and the Layout getter throws until a
            ' value is set again.
            Me(Me.m_dtTaskpad.LayoutColumn) = System.Convert.DBNull
        End Sub

        Public Property HQID() As Integer
            Get
                ' Uses the same DBNull-to-StrongTypingException translation as Layout. Use
                ' IsHQIDNull to test first.
                Try
                    Return CType(Me(Me.m_dtTaskpad.HQIDColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'HQID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Integer)
                Me(Me.m_dtTaskpad.HQIDColumn) = value
            End Set
        End Property

        Public Function IsHQIDNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpad.HQIDColumn)
        End Function

        Public Sub SetHQIDNull()
            Me(Me.m_dtTaskpad.HQIDColumn) = System.Convert.DBNull
        End Sub

        Public Property DBTimeStamp() As Byte()
            Get
                ' A DBNull cell fails the Byte() cast and is rethrown as StrongTypingException.
                ' IsDBTimeStampNull tests for that case beforehand.
                Try
                    Return CType(Me(Me.m_dtTaskpad.DBTimeStampColumn), Byte())
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Byte())
                Me(Me.m_dtTaskpad.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpad.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtTaskpad.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtTaskpadRowChangeEventArgs
        Inherits System.EventArgs

        Private eventRow As clsDrTaskpad

        Private eventAction As System.Data.DataRowAction

        ''' <summary>
        ''' Captures the row and the DataRowAction once. The class has no setters, so both stay
        ''' fixed for the life of the event arguments.
        ''' </summary>
        Public Sub New(row As clsDrTaskpad, action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTaskpad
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

Friend Class clsDsTaskpad
    Inherits System.Data.DataSet

    ''' <summary>
    ''' InitVars binds this to the table named Taskpad. It is Nothing when no table of that name is
    ''' present, and the Taskpad property then returns Nothing.
    ''' </summary>
    Private dtTaskpad As clsDbTaskpad.clsDtTaskpad

    ''' <summary>
    ''' Defaults to IncludeSchema and is exposed through the SchemaSerializationMode override.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket InitClass so the table and property setup is applied as
        ' one initialization. The handlers are attached afterwards so that later removals rebind
        ' the field.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        ' Passing False tells the base constructor not to build the schema itself, because it is
        ' restored below from the serialized data.
        MyBase.New(info, context, False)
        ' For binary-serialized data, the constructor only rebinds the field with InitVars(False),
        ' which skips the table's own InitVars. It then attaches the handlers and returns without
        ' reading the XmlSchema entry.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML path, the schema text is stored under the key XmlSchema.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema, the schema is loaded into a scratch DataSet and its Taskpad table is
        ' wrapped in the typed table class. DataSet-level settings are then copied, and Merge with
        ' MissingSchemaAction.Add brings in any other tables before InitVars rebinds the field.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Taskpad")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTaskpad.clsDtTaskpad(ds.Tables("Taskpad")))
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
            ' Otherwise the schema is read straight into this DataSet.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists, so the columns are in place to receive
        ' it.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Taskpad() As clsDbTaskpad.clsDtTaskpad
        Get
            Return Me.dtTaskpad
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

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
        ' Reruns InitClass inside BeginInit and EndInit. Unlike the parameterless constructor, it
        ' attaches no SchemaChanged handlers.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As System.Data.DataSet
        ' The new instance's field must be rebound to its own Taskpad table. The mode is copied
        ' because it lives in a private field.
        Dim cln As clsDsTaskpad = CType(MyBase.Clone(), clsDsTaskpad)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps designer serialization from writing Tables and Relations, which
        ' InitClass recreates.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(reader As System.Xml.XmlReader)
        ' Mirrors the XML branch of the serialization constructor, except that Reset first clears
        ' existing content and the XML comes from the reader through ReadXml rather than from a
        ' schema string.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Taskpad")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTaskpad.clsDtTaskpad(ds.Tables("Taskpad")))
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
            ' Without an included schema, the XML is read directly into this DataSet and the field
            ' is rebound.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' Writes the schema to memory and rewinds to position 0 so the reader starts at the
        ' beginning. It then parses the schema back into an XmlSchema object.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(initTable As Boolean)
        ' CType of Nothing yields Nothing, so a missing Taskpad table leaves the field Nothing.
        ' The table's own InitVars runs only when initTable is True and a table was found.
        Me.dtTaskpad = CType(MyBase.Tables("Taskpad"), clsDbTaskpad.clsDtTaskpad)
        If (initTable = True) Then
            If (Not (Me.dtTaskpad) Is Nothing) Then
                Me.dtTaskpad.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' The DataSet name, prefix and namespace are set before the table is created and added.
        ' The field and the Tables entry then refer to the same table.
        Me.DataSetName = "Taskpad"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Taskpad.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtTaskpad = New clsDbTaskpad.clsDtTaskpad()
        MyBase.Tables.Add(Me.dtTaskpad)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeTaskpad() As Boolean
        ' Returning False keeps the designer from serializing the Taskpad property.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a rebind. After a table or relation is removed, InitVars resets
        ' the field, which becomes Nothing if the Taskpad table itself was removed.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        ' A fresh instance supplies the namespace and the schema. The returned complex type is a
        ' sequence holding a single any element in that namespace.
        Dim ds As clsDsTaskpad = New clsDsTaskpad()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' If the set already has schemas for that target namespace, each one is serialized and
        ' compared byte for byte with this DataSet's schema. An identical match returns the type
        ' without adding a duplicate.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' SetLength(0) empties s2 so that each candidate schema is written from the
                    ' start.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Only equal-length streams are compared. ReadByte advances both streams, so
                    ' the loop stops either at the end or one byte past the first difference. For
                    ' example, with both lengths 500 and a mismatch at byte 10, Position ends at
                    ' 11, not 500, and the next schema is tried.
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
                ' The streams are closed on every exit, including the early Return.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' This is reached only when no identical schema was found, so this DataSet's schema is
        ' added before the type is returned.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Signature for handlers that receive a Taskpad row and the action taken on it.
    ''' </summary>
    Public Delegate Sub TaskpadRowChangeEventHandler(sender As Object, e As clsDbTaskpad.clsDtTaskpadRowChangeEventArgs)

End Class
