' Defines a strongly typed ADO.NET table, row and row-change event arguments for dimension
' attributes, plus a typed DataSet that holds one table named "DimensionAttribute". The table
' builds its six columns once and caches them in fields, which each row reads through the table
' reference it keeps from construction. Row events from the base table are re-raised with typed
' rows. The DataSet finds its table by that name whenever it is built, cloned, deserialized or
' read from XML, and again after a table is removed, so its cached field keeps pointing at the
' current table.
Imports System.Runtime.Serialization
Imports System.Xml

Partial Friend NotInheritable Class clsDbDimensionAttribute
    Partial Friend Class clsDtDimensionAttribute
        Inherits TypedTableBase(Of clsDrDimensionAttribute)


        ''' <summary>
        ''' The base Clone copies the schema into a new instance. InitVars then rebinds the column
        ''' fields to the columns found by name in that copy, so its typed accessors use the clone's
        ''' own columns and not this table's.
        ''' </summary>
        Public Overloads Overrides Function Clone() As DataTable
            Dim dt As clsDtDimensionAttribute = CType(MyBase.Clone, clsDtDimensionAttribute)
            dt.InitVars()
            Return dt
        End Function

        ''' <summary>
        ''' The base class calls this when it needs a blank table of the same type, for example
        ''' during Clone.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtDimensionAttribute
        End Function

        ''' <summary>
        ''' Looks up each column by the same name that InitClass gives it. A renamed column in
        ''' InitClass has to be renamed here too, or the field becomes Nothing and every row
        ''' accessor for it fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcId = MyBase.Columns("Id")
            Me.m_dcAttribute = MyBase.Columns("Attribute")
            Me.m_dcCode = MyBase.Columns("Code")
            Me.m_dcDisplayOrder = MyBase.Columns("DisplayOrder")
            Me.m_dcDimensionId = MyBase.Columns("DimensionId")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The order in which columns are added sets the ItemArray order used by
        ''' AddDimensionAttributeRow: Id, Attribute, Code, DisplayOrder, DimensionId, DBTimeStamp.
        ''' Only DisplayOrder and DBTimeStamp accept DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcId = New DataColumn("Id", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcId.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcId)
            Me.m_dcAttribute = New DataColumn("Attribute", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAttribute.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAttribute)
            Me.m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCode)
            Me.m_dcDisplayOrder = New DataColumn("DisplayOrder", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDisplayOrder.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDisplayOrder)
            Me.m_dcDimensionId = New DataColumn("DimensionId", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDimensionId.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDimensionId)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always succeeds. The row is detached
        ''' until it is passed to AddDimensionAttributeRow.
        ''' </summary>
        Public Function NewDimensionAttributeRow() As clsDrDimensionAttribute
            Return CType(Me.NewRow, clsDrDimensionAttribute)
        End Function

        ''' <summary>
        ''' This is the single point where a row of the typed class is created. Together with
        ''' GetRowType, it ensures that the casts in the event overrides and in
        ''' NewDimensionAttributeRow hold for every row.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrDimensionAttribute(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDimensionAttribute)
        End Function

        ''' <summary>
        ''' The base handler runs first, then the typed event is raised with the same row cast to
        ''' the typed class and the same action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent DimensionAttributeRowChanged(Me, New clsDtDimensionAttributeRowChangeEventArgs(CType(e.Row, clsDrDimensionAttribute), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is committed. An exception thrown by a handler of the base or
        ''' the typed event cancels the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent DimensionAttributeRowChanging(Me, New clsDtDimensionAttributeRowChangeEventArgs(CType(e.Row, clsDrDimensionAttribute), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent DimensionAttributeRowDeleted(Me, New clsDtDimensionAttributeRowChangeEventArgs(CType(e.Row, clsDrDimensionAttribute), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent DimensionAttributeRowDeleting(Me, New clsDtDimensionAttributeRowChangeEventArgs(CType(e.Row, clsDrDimensionAttribute), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove removes the row from the collection entirely, unlike Delete, which only
        ''' marks it for a later update.
        ''' </summary>
        Public Sub RemoveDimensionAttributeRow(ByVal row As clsDrDimensionAttribute)
            Me.Rows.Remove(row)
        End Sub

        Public Sub AddDimensionAttributeRow(ByVal row As clsDrDimensionAttribute)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The values are assigned by position, so the order here must match the column order set
        ''' in InitClass. Only five values are given, so DBTimeStamp keeps its default, which is
        ''' DBNull because no default is set. DisplayOrder is an Integer here, so this overload
        ''' cannot store DBNull for it. For example, (1, "Red", "R", 3, 7) gives Id 1, Code "R",
        ''' DisplayOrder 3 and DimensionId 7.
        ''' </summary>
        Public Function AddDimensionAttributeRow(ByVal Id As Integer, ByVal Attribute As String, ByVal Code As String, ByVal DisplayOrder As Integer, ByVal DimensionId As Integer) As clsDrDimensionAttribute
            Dim rowDimensionAttributeRow As clsDrDimensionAttribute = CType(Me.NewRow, clsDrDimensionAttribute)
            Dim columnValuesArray() As Object = New Object() {Id, Attribute, Code, DisplayOrder, DimensionId}
            rowDimensionAttributeRow.ItemArray = columnValuesArray
            ' Adding the row runs the column constraints. A Nothing Attribute or Code breaks
            ' AllowDBNull = False and throws at this point.
            Me.Rows.Add(rowDimensionAttributeRow)
            Return rowDimensionAttributeRow
        End Function

        Public Delegate Sub DimensionAttributeRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtDimensionAttributeRowChangeEventArgs)

    End Class

    Friend Class clsDrDimensionAttribute
        Inherits DataRow

        ''' <summary>
        ''' Set once in the constructor from the table that created the row, and used by every
        ''' property to find its column.
        ''' </summary>
        Private m_dtDimensionAttribute As clsDtDimensionAttribute

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtDimensionAttribute = CType(Me.Table, clsDtDimensionAttribute)
        End Sub

        Public Property Id() As Integer
            Get
                ' Id has AllowDBNull = False, so this getter has no DBNull handling. A DBNull
                ' value in a detached row would surface as an InvalidCastException.
                Return CType(Me(Me.m_dtDimensionAttribute.IdColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDimensionAttribute.IdColumn) = value
            End Set
        End Property

        Public Property Attribute() As String
            Get
                Return CType(Me(Me.m_dtDimensionAttribute.AttributeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDimensionAttribute.AttributeColumn) = value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(Me.m_dtDimensionAttribute.CodeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDimensionAttribute.CodeColumn) = value
            End Set
        End Property

        Public Property DisplayOrder() As Integer
            Get
                ' Converting DBNull to Integer throws InvalidCastException. It is rethrown as
                ' StrongTypingException, so callers should check IsDisplayOrderNull first.
                Try
                    Return CType(Me(Me.m_dtDimensionAttribute.DisplayOrderColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DisplayOrder' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDimensionAttribute.DisplayOrderColumn) = value
            End Set
        End Property

        Public Function IsDisplayOrderNull() As Boolean
            Return Me.IsNull(Me.m_dtDimensionAttribute.DisplayOrderColumn)
        End Function

        Public Sub SetDisplayOrderNull()
            ' Writing Convert.DBNull is the only way to clear this column, because the Integer
            ' setter cannot take a null.
            Me(Me.m_dtDimensionAttribute.DisplayOrderColumn) = System.Convert.DBNull
        End Sub

        Public Property DimensionId() As Integer
            Get
                Return CType(Me(Me.m_dtDimensionAttribute.DimensionIdColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDimensionAttribute.DimensionIdColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' The same pattern as DisplayOrder. A row added through the five-value
                ' AddDimensionAttributeRow has DBNull here until a value is set, so reading it
                ' straight after the add throws.
                Try
                    Return CType(Me(Me.m_dtDimensionAttribute.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtDimensionAttribute.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtDimensionAttribute.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtDimensionAttribute.DBTimeStampColumn) = System.Convert.DBNull
        End Sub


    End Class

    ''' <summary>
    ''' Carries the typed row and its DataRowAction to handlers of the table's typed row events.
    ''' Both values are fixed when the object is created.
    ''' </summary>
    Friend Class clsDtDimensionAttributeRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrDimensionAttribute
        Private eventAction As DataRowAction


        Public Sub New(ByVal row As clsDrDimensionAttribute, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrDimensionAttribute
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
''' Typed DataSet whose single table is reached through the DimensionAttribute property. The field
''' behind that property is reassigned by InitVars and not kept in step with the Tables collection
''' in any other way.
''' </summary>
Friend Class clsDsDimensionAttribute
    Inherits DataSet

    Private dtDimensionAttribute As clsDbDimensionAttribute.clsDtDimensionAttribute

    ''' <summary>
    ''' Defaults to IncludeSchema. InitClass sets the same value, and Clone copies it onto the
    ''' clone.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket building the schema. The collection handlers are attached
        ' afterwards, so the table is already in place when they start listening.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Passing False keeps the base constructor from building the schema. The code below builds
        ' it from the serialized data instead.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' For binary data the base constructor has already restored the tables. Here only the
            ' table field is looked up, without rebinding that table's columns, and the handlers
            ' are attached before returning early.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = New _
                System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema is stored as an XML string under the key "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ' The schema is read into a plain DataSet first, so that a typed table can be built
            ' from its "DimensionAttribute" table before the rest is merged.
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("DimensionAttribute")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbDimensionAttribute.clsDtDimensionAttribute(ds.Tables("DimensionAttribute")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add keeps any tables or columns in the stored schema that the
            ' typed table does not already have. InitVars afterwards rebinds the field and the
            ' columns to what the merge produced.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the row data once the schema exists, so the values land in matching columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property DimensionAttribute() As clsDbDimensionAttribute.clsDtDimensionAttribute
        Get
            Return Me.dtDimensionAttribute
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
        System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property only to hide it from designer serialization. It still returns the
    ''' same base collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
        System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
        System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        ' Rebuilds the table and dataset settings inside BeginInit and EndInit.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsDimensionAttribute = CType(MyBase.Clone, clsDsDimensionAttribute)
        ' The base Clone copies the schema but not this object's fields, so InitVars looks up the
        ' copied table in the clone and rebinds its columns.
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' Mirrors the serialization constructor's IncludeSchema path. Reset clears the existing
        ' tables first, so the typed table built from the incoming XML is the only
        ' "DimensionAttribute" table.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("DimensionAttribute")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbDimensionAttribute.clsDtDimensionAttribute(ds.Tables("DimensionAttribute")))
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
            ' Without an embedded schema, the XML is read into the existing typed table. InitVars
            ' then refreshes the cached field and columns.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        ' The schema is written into memory and the position is rewound to 0. Without the rewind
        ' the reader would start at the end and read nothing.
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Friend Overloads Sub InitVars()
        ' The default form also rebinds the table's column fields, not only the table reference.
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The DirectCast-style CType gives Nothing when no table has this name. The Nothing check
        ' below avoids calling InitVars on a missing table.
        Me.dtDimensionAttribute = CType(MyBase.Tables("DimensionAttribute"), clsDbDimensionAttribute.clsDtDimensionAttribute)
        If (initTable = True) Then
            If (Not (Me.dtDimensionAttribute) Is Nothing) Then
                Me.dtDimensionAttribute.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Private Sub InitClass()
        Me.DataSetName = "DimensionAttribute"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DimensionAttribute.xsd"
        ' With EnforceConstraints True, the AllowDBNull rules in the table are checked as rows are
        ' added or changed.
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtDimensionAttribute = New clsDbDimensionAttribute.clsDtDimensionAttribute
        MyBase.Tables.Add(Me.dtDimensionAttribute)
    End Sub

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Private Function ShouldSerializeDimensionAttribute() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals rebind the field. After the "DimensionAttribute" table is removed, the
        ' DimensionAttribute property returns Nothing.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsDimensionAttribute = New clsDsDimensionAttribute
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Equal lengths are required before the bytes are compared. The loop reads s1
                    ' before s2 at each step and stops at the first mismatch or at the end of s1.
                    ' For two identical 500-byte schemas s1 reaches position 500, the match is
                    ' found and nothing is added. A difference at byte 40 leaves the position at
                    ' 41, so the next schema is tried.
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
        ' Reached when the namespace is absent or no existing schema matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub DimensionAttributeRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbDimensionAttribute.clsDtDimensionAttributeRowChangeEventArgs)

End Class
