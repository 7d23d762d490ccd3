' Defines a strongly typed ADO.NET data set for reason codes: a DataTable subclass with eight
' fixed columns, a DataRow subclass that exposes each column as a typed property, an event-args
' type, and a DataSet subclass that hosts the table. The table overrides the row factory so that
' every NewRow yields the typed row. Each row caches its parent table when it is constructed and
' reaches the columns through it. The table's column fields must be bound by InitClass or InitVars
' before any typed accessor is used. The data set re-binds them after cloning, deserialising,
' reading XML or removing a table, and base row notifications are re-raised as typed events that
' carry the typed row.
Partial Friend NotInheritable Class clsDbReasonCode

#Region " clsDtReasonCode DataTable "
    Partial Friend Class clsDtReasonCode
        Inherits TypedTableBase(Of clsDrReasonCode)

        ''' <summary>
        ''' Column objects cached so row accessors avoid name lookups; InitClass fills them by
        ''' creating the columns, InitVars by finding existing columns by name.
        ''' </summary>
        Private m_dcID As DataColumn

        Private m_dcHQID As DataColumn

        Private m_dcCode As DataColumn

        Private m_dcDescription As DataColumn

        Private m_dcDBTimeStamp As DataColumn

        Private m_dcType As DataColumn

        Private m_dcStartDate As DataColumn

        Private m_dcEndDate As DataColumn

        ''' <summary>
        ''' Each typed event is raised from the matching OnRow override after the base call, so
        ''' handlers of the untyped DataTable events run first.
        ''' </summary>
        Public Event ReasonCodeRowChanging As ReasonCodeRowChangeEventHandler

        Public Event ReasonCodeRowChanged As ReasonCodeRowChangeEventHandler

        Public Event ReasonCodeRowDeleting As ReasonCodeRowChangeEventHandler

        Public Event ReasonCodeRowDeleted As ReasonCodeRowChangeEventHandler

        ''' <summary>
        ''' Adds a row built with NewReasonCodeRow; ID, HQID, Code, Description and Type disallow
        ''' DBNull and must hold values or Rows.Add throws, and a row already in a table is
        ''' rejected.
        ''' </summary>
        Public Overloads Sub AddReasonCodeRow(ByVal row As clsDrReasonCode)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds, fills and appends a row in one call; DBTimeStamp is not a parameter because its
        ''' slot is passed as Nothing.
        ''' </summary>
        Public Overloads Function AddReasonCodeRow(ByVal ID As Integer, ByVal HQID As Integer, ByVal Code As String, ByVal Description As String, ByVal Type As Integer, ByVal StartDate As Date, ByVal EndDate As Date) As clsDrReasonCode
            Dim rowclsDrReasonCode As clsDrReasonCode = CType(Me.NewRow, clsDrReasonCode)
            ' Values must follow the column order from InitClass: ID, HQID, Code, Description,
            ' DBTimeStamp, Type, StartDate, EndDate. Nothing in slot 4 leaves DBTimeStamp at its
            ' column default, which is DBNull since no default value is set.
            Dim columnValuesArray() As Object = New Object() {ID, HQID, Code, Description, Nothing, Type, StartDate, EndDate}
            rowclsDrReasonCode.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrReasonCode)
            Return rowclsDrReasonCode
        End Function

        ''' <summary>
        ''' MyBase.Clone builds the copy through CreateInstance and copies the schema; InitVars then
        ''' rebinds the clone's column fields by name to the clone's own columns, so typed accessors
        ''' on the copy's rows resolve against the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtReasonCode = CType(MyBase.Clone, clsDtReasonCode)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Used by the base DataTable whenever it needs a fresh instance, as in Clone, so the copy
        ''' is this typed class rather than a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtReasonCode()
        End Function

        ''' <summary>
        ''' Rebinds each field to an existing column by name; a name not in the collection leaves
        ''' its field Nothing, because the name indexer returns Nothing for unknown names.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcCode = MyBase.Columns("Code")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcType = MyBase.Columns("Type")
            Me.m_dcStartDate = MyBase.Columns("StartDate")
            Me.m_dcEndDate = MyBase.Columns("EndDate")
        End Sub

        ''' <summary>
        ''' Creates the eight columns in the order the ItemArray overload relies on; only
        ''' DBTimeStamp, StartDate and EndDate accept DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcHQID = New DataColumn("HQID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcCode = New DataColumn("Code", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCode)
            Me.m_dcDescription = New DataColumn("Description", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDescription)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcType = New DataColumn("Type", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcType.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcType)
            ' StartDate and EndDate may be left unset; their row getters throw on DBNull, so
            ' IsStartDateNull and IsEndDateNull should be checked first.
            Me.m_dcStartDate = New DataColumn("StartDate", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcStartDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcStartDate)
            Me.m_dcEndDate = New DataColumn("EndDate", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcEndDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcEndDate)
        End Sub

        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes NewRow build a clsDrReasonCode; the
        ''' row stays detached until passed to AddReasonCodeRow.
        ''' </summary>
        Public Function NewReasonCodeRow() As clsDrReasonCode
            Return CType(Me.NewRow, clsDrReasonCode)
        End Function

        ''' <summary>
        ''' The base NewRow calls this factory, which is what makes every row of this table a
        ''' clsDrReasonCode and lets the CType casts in this table succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrReasonCode(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrReasonCode)
        End Function

        ''' <summary>
        ''' The base call raises the untyped RowChanged first; the typed event is raised only when a
        ''' handler is attached, tested through the backing delegate field VB names by appending
        ''' Event, so no args object is built otherwise.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ReasonCodeRowChangedEvent) Is Nothing) Then
                RaiseEvent ReasonCodeRowChanged(Me, New clsDtReasonCodeRowChangeEventArgs(CType(e.Row, clsDrReasonCode), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern, fired before the change is committed; an exception thrown by a handler
        ''' propagates to the code making the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ReasonCodeRowChangingEvent) Is Nothing) Then
                RaiseEvent ReasonCodeRowChanging(Me, New clsDtReasonCodeRowChangeEventArgs(CType(e.Row, clsDrReasonCode), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after deletion, when the row is in the Deleted state, so reading its current
        ''' values through the typed properties throws DeletedRowInaccessibleException.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ReasonCodeRowDeletedEvent) Is Nothing) Then
                RaiseEvent ReasonCodeRowDeleted(Me, New clsDtReasonCodeRowChangeEventArgs(CType(e.Row, clsDrReasonCode), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ReasonCodeRowDeletingEvent) Is Nothing) Then
                RaiseEvent ReasonCodeRowDeleting(Me, New clsDtReasonCodeRowChangeEventArgs(CType(e.Row, clsDrReasonCode), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes and accepts the row at once, so unlike Delete no deleted row remains
        ''' to be written back to a database.
        ''' </summary>
        Public Sub RemoveReasonCodeRow(ByVal row As clsDrReasonCode)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub ReasonCodeRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtReasonCodeRowChangeEventArgs)
    End Class
#End Region

#Region " clsDrReasonCode DataRow "
    ''' <summary>
    ''' Typed wrapper around one row; each property reads or writes its column through the owning
    ''' table's cached column objects.
    ''' </summary>
    Friend Class clsDrReasonCode
        Inherits DataRow

        ''' <summary>
        ''' Owning table, captured once at construction; every accessor depends on its column fields
        ''' having been bound.
        ''' </summary>
        Private m_dtReasonCode As clsDbReasonCode.clsDtReasonCode

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table; the cast holds because
            ' NewRowFromBuilder creates these rows for a clsDtReasonCode.
            Me.m_dtReasonCode = CType(Me.Table, clsDbReasonCode.clsDtReasonCode)
        End Sub

        Public Property ID() As Integer
            Get
                ' ID disallows DBNull, but a detached row from NewReasonCodeRow holds DBNull until
                ' set; reading it then makes this cast throw InvalidCastException, not
                ' StrongTypingException.
                Return CType(Me(Me.m_dtReasonCode.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtReasonCode.IDColumn) = value
            End Set
        End Property

        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtReasonCode.HQIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtReasonCode.HQIDColumn) = value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(Me.m_dtReasonCode.CodeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtReasonCode.CodeColumn) = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtReasonCode.DescriptionColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtReasonCode.DescriptionColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' Only the nullable columns wrap the cast: a DBNull value makes CType throw
                ' InvalidCastException, which is rethrown as StrongTypingException with the
                ' original as inner exception.
                Try
                    Return CType(Me(Me.m_dtReasonCode.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)

                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtReasonCode.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Check this before reading DBTimeStamp, because the getter throws on DBNull.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtReasonCode.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Convert.DBNull is DBNull.Value; assigning it clears the column, which this column
        ''' allows.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtReasonCode.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property Type() As Integer
            Get
                Return CType(Me(Me.m_dtReasonCode.TypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtReasonCode.TypeColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Reading a cleared StartDate throws StrongTypingException; setting it raises the table's
        ''' change events like any other column write.
        ''' </summary>
        Public Property StartDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtReasonCode.StartDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'StartDate' in table 'dtDataTable' is DBNull.", e)

                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtReasonCode.StartDateColumn) = value
            End Set
        End Property

        Public Function IsStartDateNull() As Boolean
            Return Me.IsNull(Me.m_dtReasonCode.StartDateColumn)
        End Function

        Public Sub SetStartDateNull()
            Me(Me.m_dtReasonCode.StartDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling as StartDate; the two dates are stored independently of each other.
        ''' </summary>
        Public Property EndDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtReasonCode.EndDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'EndDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtReasonCode.EndDateColumn) = value
            End Set
        End Property

        Public Function IsEndDateNull() As Boolean
            Return Me.IsNull(Me.m_dtReasonCode.EndDateColumn)
        End Function

        Public Sub SetEndDateNull()
            Me(Me.m_dtReasonCode.EndDateColumn) = System.Convert.DBNull
        End Sub
    End Class
#End Region

#Region " clsDrReasonCodeRowChangeEvent RowChange "
    ''' <summary>
    ''' Payload for the typed events: the typed row and the DataRowAction taken from the base event
    ''' args, such as Add, Change or Delete.
    ''' </summary>
    Friend Class clsDtReasonCodeRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrReasonCode

        Private eventAction As DataRowAction

        ''' <summary>
        ''' The table's OnRow overrides pass e.Row cast to the typed row along with the base action.
        ''' </summary>
        Public Sub New(ByVal row As clsDrReasonCode, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrReasonCode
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
#End Region
End Class

#Region " clsDsReasonCode DataSet "
    ''' <summary>
    ''' Typed DataSet hosting the ReasonCode table; it keeps dtReasonCode pointed at the table in
    ''' its Tables collection through construction, cloning, deserialisation, XML reading and table
    ''' removal.
    ''' </summary>
    Friend Class clsDsReasonCode
        Inherits DataSet

        ''' <summary>
        ''' Backs the ReasonCode property; refreshed by InitVars and becomes Nothing once no table
        ''' named ReasonCode remains.
        ''' </summary>
        Private dtReasonCode As clsDbReasonCode.clsDtReasonCode

        ''' <summary>
        ''' Defaults to IncludeSchema so serialised output carries the schema; Clone copies the
        ''' current value onto the copy.
        ''' </summary>
        Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

        <DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New()
            Me.BeginInit()
            ' InitClass adds the table before the collection handlers are attached, so that first
            ' add never reaches SchemaChanged.
            Me.InitClass()
            Dim schemaChangedDelegate As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedDelegate
            AddHandler MyBase.Relations.CollectionChanged, schemaChangedDelegate
            Me.EndInit()
        End Sub

        <DebuggerStepThrough()> _
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            ' False tells the base constructor not to build the schema, leaving that to the code
            ' below.
            MyBase.New(info, context, False)
            ' For binary-format data the base class restores the content, so only the cached table
            ' reference is re-bound; InitVars(False) leaves the table's column fields untouched.
            If (Me.IsBinarySerialized(info, context) = True) Then
                Me.InitVars(False)
                Dim schemaChangedDelegate1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
                AddHandler Me.Tables.CollectionChanged, schemaChangedDelegate1
                AddHandler Me.Relations.CollectionChanged, schemaChangedDelegate1
                Return
            End If
            ' XML path: the stored schema text is read first; with IncludeSchema it goes into a
            ' scratch DataSet, whose ReasonCode table seeds the typed table, then the set's
            ' properties are copied and the rest merged, adding any schema parts this set lacks.
            Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
            If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                Dim ds As DataSet = New DataSet()
                ds.ReadXmlSchema(New Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
                If (Not (ds.Tables("ReasonCode")) Is Nothing) Then
                    MyBase.Tables.Add(New clsDbReasonCode.clsDtReasonCode(ds.Tables("ReasonCode")))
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
                Me.ReadXmlSchema(New Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            ' Loads the serialised rows into the tables just built, so it must come after the
            ' schema step.
            Me.GetSerializationData(info, context)
            Dim schemaChangedDelegate As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedDelegate
            AddHandler Me.Relations.CollectionChanged, schemaChangedDelegate
        End Sub

        <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property ReasonCode() As clsDbReasonCode.clsDtReasonCode
            Get
                Return Me.dtReasonCode
            End Get
        End Property

        <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
        Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
            Get
                Return Me._schemaSerializationMode
            End Get
            Set(ByVal value As System.Data.SchemaSerializationMode)
                Me._schemaSerializationMode = value
            End Set
        End Property
        ''' <summary>
        ''' Hidden from designer serialisation, in line with ShouldSerializeTables returning False.
        ''' </summary>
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
            Dim cln As clsDsReasonCode = CType(MyBase.Clone, clsDsReasonCode)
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
        Protected Overrides Sub ReadXmlSerializable(ByVal reader As Xml.XmlReader)
            If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                Me.Reset()
                Dim ds As DataSet = New DataSet()
                ds.ReadXml(reader)
                If (Not (ds.Tables("ReasonCode")) Is Nothing) Then
                    MyBase.Tables.Add(New clsDbReasonCode.clsDtReasonCode(ds.Tables("ReasonCode")))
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

        <DebuggerStepThrough()> _
        Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
            ' Writes the schema to memory and reads it back as an XmlSchema object; the position
            ' reset is needed or the reader would start at the end of the stream.
            Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
            Me.WriteXmlSchema(New Xml.XmlTextWriter(stream, Nothing))
            stream.Position = 0
            Return Xml.Schema.XmlSchema.Read(New Xml.XmlTextReader(stream), Nothing)
        End Function

        <DebuggerStepThrough()> _
        Friend Sub InitVars()
            Me.InitVars(True)
        End Sub

        <DebuggerStepThrough()> _
        Friend Sub InitVars(ByVal initTable As Boolean)
            ' Looks the table up by name; CType throws InvalidCastException if a ReasonCode table
            ' exists but is not the typed class.
            Me.dtReasonCode = CType(MyBase.Tables("ReasonCode"), clsDbReasonCode.clsDtReasonCode)
            If (initTable = True) Then
                If (Not (Me.dtReasonCode) Is Nothing) Then
                    Me.dtReasonCode.InitVars()
                End If
            End If
        End Sub

        <DebuggerStepThrough()> _
        Private Sub InitClass()
            Me.DataSetName = "ReasonCode"
            Me.Prefix = ""
            Me.Namespace = "http://tempuri.org/ReasonCode.xsd"
            Me.EnforceConstraints = True
            Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
            Me.dtReasonCode = New clsDbReasonCode.clsDtReasonCode()
            MyBase.Tables.Add(Me.dtReasonCode)
        End Sub

        <DebuggerStepThrough()> _
        Private Function ShouldSerializeReasonCode() As Boolean
            Return False
        End Function
        <DebuggerStepThrough()> _
        Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
            If (e.Action = ComponentModel.CollectionChangeAction.Remove) Then
                Me.InitVars()
            End If
        End Sub

        <DebuggerStepThrough()> _
        Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim ds As clsDsReasonCode = New clsDsReasonCode()
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any.Namespace = ds.Namespace
            sequence.Items.Add(any)
            type.Particle = sequence
            Dim dsSchema As Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            ' Each schema registered under the namespace is written into s2 and compared with s1,
            ' which holds this set's schema.
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
                Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
                Try
                    Dim schema As Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current, Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        ' Only equal lengths go on to the byte loop; for two 500-byte schemas it
                        ' reads byte pairs until a pair differs or s1 reaches position 500, and
                        ' reaching 500 counts as a match, so type is returned without adding the
                        ' schema.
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
                    ' The Finally block closes both streams even when the early Return inside the
                    ' loop is taken.
                    If (Not (s1) Is Nothing) Then
                        s1.Close()
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close()
                    End If
                End Try
            End If
            ' Reached when no registered schema matched or none existed for the namespace.
            xs.Add(dsSchema)
            Return type
        End Function

        ''' <summary>
        ''' Handler shape with the same parameters as the one declared in clsDtReasonCode, using the
        ''' same event-args type.
        ''' </summary>
        Public Delegate Sub ReasonCodeRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbReasonCode.clsDtReasonCodeRowChangeEventArgs)
    End Class

#End Region
