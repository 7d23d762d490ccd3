' Wraps a single "Store" table in strongly typed ADO.NET classes. clsDsStore is a DataSet holding
' one clsDtStore table, whose rows are clsDrStore objects that expose each column as a typed
' property. Row-deleting notifications are re-raised with clsDtStoreRowChangeEventArgs, which
' carries the typed row and its DataRowAction. The DataSet keeps its dtStore field pointing at the
' table named "Store": InitClass sets it on construction, and InitVars re-points it after
' deserialization, XML reading, cloning and any removal from the Tables or Relations collections.
' Serialization either embeds the schema and rebuilds the typed table from it, or reads the schema
' straight into the DataSet, depending on SchemaSerializationMode.
Partial Friend NotInheritable Class clsDbStore
	
    Partial Friend Class clsDtStore
        Inherits TypedTableBase(Of clsDbStore.clsDrStore)
        
        ''' <summary>
        ''' The base DataTable handles the deleting notification first, then it is re-raised as
        ''' StoreRowDeleting with a typed row. The CType assumes every row in this table is a
        ''' clsDrStore and throws InvalidCastException otherwise.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent StoreRowDeleting(Me, New clsDtStoreRowChangeEventArgs(CType(e.Row,clsDrStore), e.Action))
        End Sub
        
        Public Sub RemoveStoreRow(ByVal row As clsDrStore)
            ' DataRowCollection.Remove detaches the row rather than only marking it Deleted, so
            ' the table no longer holds a deleted row for a later update to act on.
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Handler shape for the table's typed row events: the sender plus arguments carrying the
        ''' clsDrStore and the action.
        ''' </summary>
        Public Delegate Sub StoreRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtStoreRowChangeEventArgs)
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrStore
        Inherits DataRow
        
        ''' <summary>
        ''' Cached owning table, so each property can index the row by the table's DataColumn
        ''' objects.
        ''' </summary>
        Private m_dtStore As clsDtStore
        
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The base constructor has already attached the row to its table through the builder.
            ' This cast throws if that table is any DataTable other than a clsDtStore.
            Me.m_dtStore = CType(Me.Table,clsDtStore)
        End Sub
        
        Public Property ID() As Integer
            Get
                ' CType unboxes the stored value. A DBNull here throws InvalidCastException,
                ' because unlike LastUpdated there is no IsNull helper or StrongTypingException
                ' wrapper for this column.
                Return CType(Me(Me.m_dtStore.IDColumn),Integer)
            End Get
            Set
                ' Writes go through the DataRow indexer, so column type conversion and constraints
                ' apply, and an Unchanged row becomes Modified.
                Me(Me.m_dtStore.IDColumn) = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return CType(Me(Me.m_dtStore.NameColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.NameColumn) = value
            End Set
        End Property
        
        Public Property StoreCode() As String
            Get
                Return CType(Me(Me.m_dtStore.StoreCodeColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.StoreCodeColumn) = value
            End Set
        End Property
        
        Public Property Region() As String
            Get
                Return CType(Me(Me.m_dtStore.RegionColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.RegionColumn) = value
            End Set
        End Property
        
        Public Property Address1() As String
            Get
                Return CType(Me(Me.m_dtStore.Address1Column),String)
            End Get
            Set
                Me(Me.m_dtStore.Address1Column) = value
            End Set
        End Property
        
        Public Property Address2() As String
            Get
                Return CType(Me(Me.m_dtStore.Address2Column),String)
            End Get
            Set
                Me(Me.m_dtStore.Address2Column) = value
            End Set
        End Property
        
        Public Property City() As String
            Get
                Return CType(Me(Me.m_dtStore.CityColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.CityColumn) = value
            End Set
        End Property
        
        Public Property Country() As String
            Get
                Return CType(Me(Me.m_dtStore.CountryColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.CountryColumn) = value
            End Set
        End Property
        
        Public Property FaxNumber() As String
            Get
                Return CType(Me(Me.m_dtStore.FaxNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.FaxNumberColumn) = value
            End Set
        End Property
        
        Public Property PhoneNumber() As String
            Get
                Return CType(Me(Me.m_dtStore.PhoneNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.PhoneNumberColumn) = value
            End Set
        End Property
        
        Public Property State() As String
            Get
                Return CType(Me(Me.m_dtStore.StateColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.StateColumn) = value
            End Set
        End Property
        
        Public Property Zip() As String
            Get
                Return CType(Me(Me.m_dtStore.ZipColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.ZipColumn) = value
            End Set
        End Property
        
        Public Property ParentStoreID() As Integer
            Get
                ' ParentStoreID is a plain integer column, read like ID; nothing here checks that
                ' another row carries that ID.
                Return CType(Me(Me.m_dtStore.ParentStoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ParentStoreIDColumn) = value
            End Set
        End Property
        
        Public Property ScheduleHourMask1() As Integer
            Get
                ' Each of the seven mask properties maps to its own integer column and is read and
                ' written independently; nothing here combines or validates their bits.
                Return CType(Me(Me.m_dtStore.ScheduleHourMask1Column),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleHourMask1Column) = value
            End Set
        End Property
        
        Public Property ScheduleHourMask2() As Integer
            Get
                Return CType(Me(Me.m_dtStore.ScheduleHourMask2Column),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleHourMask2Column) = value
            End Set
        End Property
        
        Public Property ScheduleHourMask3() As Integer
            Get
                Return CType(Me(Me.m_dtStore.ScheduleHourMask3Column),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleHourMask3Column) = value
            End Set
        End Property
        
        Public Property ScheduleHourMask4() As Integer
            Get
                Return CType(Me(Me.m_dtStore.ScheduleHourMask4Column),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleHourMask4Column) = value
            End Set
        End Property
        
        Public Property ScheduleHourMask5() As Integer
            Get
                Return CType(Me(Me.m_dtStore.ScheduleHourMask5Column),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleHourMask5Column) = value
            End Set
        End Property
        
        Public Property ScheduleHourMask6() As Integer
            Get
                Return CType(Me(Me.m_dtStore.ScheduleHourMask6Column),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleHourMask6Column) = value
            End Set
        End Property
        
        Public Property ScheduleHourMask7() As Integer
            Get
                Return CType(Me(Me.m_dtStore.ScheduleHourMask7Column),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleHourMask7Column) = value
            End Set
        End Property
        
        Public Property ScheduleMinute() As Integer
            Get
                Return CType(Me(Me.m_dtStore.ScheduleMinuteColumn),Integer)
            End Get
            Set
                Me(Me.m_dtStore.ScheduleMinuteColumn) = value
            End Set
        End Property
        
        Public Property RetryCount() As Integer
            Get
                ' RetryCount and RetryDelay are stored and returned as given, with no range checks
                ' at this level.
                Return CType(Me(Me.m_dtStore.RetryCountColumn),Integer)
            End Get
            Set
                Me(Me.m_dtStore.RetryCountColumn) = value
            End Set
        End Property
        
        Public Property RetryDelay() As Integer
            Get
                Return CType(Me(Me.m_dtStore.RetryDelayColumn),Integer)
            End Get
            Set
                Me(Me.m_dtStore.RetryDelayColumn) = value
            End Set
        End Property
        
        Public Property LastUpdated() As Date
            Get
                Try 
                    ' If the column holds DBNull, the Date cast fails. The catch rethrows it as
                    ' StrongTypingException, keeping the original as the inner exception. Call
                    ' IsLastUpdatedNull before reading to avoid this.
                    Return CType(Me(Me.m_dtStore.LastUpdatedColumn),Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                ' The setter only accepts a Date, so SetLastUpdatedNull is the way to store DBNull
                ' in this column.
                Me(Me.m_dtStore.LastUpdatedColumn) = value
            End Set
        End Property
        
        Public Function IsLastUpdatedNull() As Boolean
            ' Uses DataRow.IsNull with the cached column, so it reports DBNull without attempting
            ' the cast that the getter makes.
            Return Me.IsNull(Me.m_dtStore.LastUpdatedColumn)
        End Function
        
        Public Sub SetLastUpdatedNull()
            ' Convert.DBNull is DBNull.Value. After this call the LastUpdated getter throws until
            ' a Date is assigned again.
            Me(Me.m_dtStore.LastUpdatedColumn) = System.Convert.DBNull
        End Sub
        
        Public Property AccountName() As String
            Get
                Return CType(Me(Me.m_dtStore.AccountNameColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.AccountNameColumn) = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return CType(Me(Me.m_dtStore.PasswordColumn),String)
            End Get
            Set
                Me(Me.m_dtStore.PasswordColumn) = value
            End Set
        End Property
        
        Public Property DBTimeStamp() As Byte()
            Get
                Try 
                    ' Same DBNull handling as LastUpdated: a failed Byte() cast is rethrown as
                    ' StrongTypingException.
                    Return CType(Me(Me.m_dtStore.DBTimeStampColumn),Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtStore.DBTimeStampColumn) = value
            End Set
        End Property
        
        Public Function IsDBTimeStampNull() As Boolean
            ' Check this before reading DBTimeStamp to avoid the StrongTypingException.
            Return Me.IsNull(Me.m_dtStore.DBTimeStampColumn)
        End Function
        
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtStore.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
        
        Public Property Inactive() As Boolean
            Get
                ' Inactive and SyncedStoreStatus have no null helpers, so a DBNull in either
                ' column throws InvalidCastException on read.
                Return CType(Me(Me.m_dtStore.InactiveColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtStore.InactiveColumn) = value
            End Set
        End Property
        
        Public Property SyncedStoreStatus() As Boolean
            Get
                Return CType(Me(Me.m_dtStore.SyncedStoreStatusColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtStore.SyncedStoreStatusColumn) = value
            End Set
        End Property
        
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtStoreRowChangeEventArgs
        Inherits EventArgs
        
        ''' <summary>
        ''' Set only by the constructor and exposed read-only through Row and Action, so handlers
        ''' cannot swap the row or action they receive.
        ''' </summary>
        Private eventRow As clsDrStore
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As clsDrStore, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrStore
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
    
    '''<summary>
    '''Represents a strongly typed in-memory cache of data.
    '''</summary>
    Friend Class clsDsStore
        Inherits DataSet
        
        ''' <summary>
        ''' Typed handle on the table named "Store". It becomes Nothing after InitVars if no such
        ''' table is present.
        ''' </summary>
        Private dtStore As clsDbStore.clsDtStore
        
        ''' <summary>
        ''' IncludeSchema is the default, so serialized output carries the schema unless a caller
        ''' changes this mode.
        ''' </summary>
        Private _schemaSerializationMode As SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Public Sub New()
            MyBase.New
            ' BeginInit and EndInit bracket InitClass, so the DataSet is in its initializing state
            ' while the Store table is added.
            Me.BeginInit
            Me.InitClass
            ' Handlers are attached after the table is added. SchemaChanged only reacts to
            ' removals, re-pointing dtStore when a table or relation is removed.
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
            Me.EndInit
        End Sub
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Passing False as constructSchema leaves schema construction to this constructor
            ' instead of the base class.
            MyBase.New(info, context, false)
            ' For a binary payload only dtStore is re-pointed (False skips the table's own
            ' InitVars) and the handlers are hooked. The method then returns before the XML schema
            ' path.
            If (Me.IsBinarySerialized(info, context) = true) Then
                Me.InitVars(false)
                Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
                AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
                AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
                Return
            End If
            ' An XML-form payload carries the schema as a string under the key "XmlSchema".
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
            ' The schema is parsed into a scratch DataSet, and its Store table is wrapped as a
            ' typed clsDtStore. The DataSet-level settings are then copied. Merge with
            ' preserveChanges False and MissingSchemaAction.Add brings over any further tables or
            ' columns the schema defines.
            If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                Dim ds As DataSet = New DataSet()
                ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
                ' If the schema has no Store table, no typed table is added and dtStore is Nothing
                ' after InitVars.
                If (Not (ds.Tables("Store")) Is Nothing) Then
                    Me.Tables.Add(New clsDbStore.clsDtStore(ds.Tables("Store")))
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
                ' Otherwise the schema text is read directly into this DataSet, without the typed
                ' wrapping step.
                Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            ' Rows are loaded only after the schema is in place, since the serialized data is read
            ' against those tables.
            Me.GetSerializationData(info, context)
            ' Hooked last so the schema setup above does not pass through SchemaChanged.
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End Sub
        
        ''' <summary>
        ''' Returns the cached typed table, with the same Nothing case as dtStore.
        ''' </summary>
        <System.ComponentModel.Browsable(false),  _
         System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
        Public ReadOnly Property Store() As clsDbStore.clsDtStore
            Get
                Return Me.dtStore
            End Get
        End Property
        
        ''' <summary>
        ''' Backed by a field rather than the base value; Clone copies it across explicitly.
        ''' </summary>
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
        ''' Returns the base collection unchanged; the shadowing only sets the designer
        ''' serialization attribute to Hidden.
        ''' </summary>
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
        
        ''' <summary>
        ''' Repeats the InitClass setup inside BeginInit and EndInit for a derived instance, but
        ''' attaches no SchemaChanged handlers.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()>  _
        Protected Overrides Sub InitializeDerivedDataSet()
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Public Overrides Function Clone() As DataSet
            ' The base Clone returns an instance of this same type. InitVars then re-points the
            ' clone's dtStore at its own Store table, and the serialization mode is copied because
            ' it lives in a private field.
            Dim cln As clsDsStore = CType(MyBase.Clone,clsDsStore)
            cln.InitVars
            cln.SchemaSerializationMode = Me.SchemaSerializationMode
            Return cln
        End Function
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Protected Overrides Function ShouldSerializeTables() As Boolean
            ' False keeps Tables out of designer serialization; InitClass rebuilds the table
            ' instead.
            Return false
        End Function
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Protected Overrides Function ShouldSerializeRelations() As Boolean
            ' Same reason as ShouldSerializeTables: relations are not emitted by the designer.
            Return false
        End Function
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
            ' Same two paths as the deserialization constructor, but here the reader supplies both
            ' schema and data in one ReadXml call.
            If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                ' Reset removes the Store table that InitClass added. Adding the rebuilt table
                ' under the same name would otherwise throw a DuplicateNameException.
                Me.Reset
                Dim ds As DataSet = New DataSet()
                ds.ReadXml(reader)
                If (Not (ds.Tables("Store")) Is Nothing) Then
                    Me.Tables.Add(New clsDbStore.clsDtStore(ds.Tables("Store")))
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
                ' InitVars runs afterward so dtStore points at whatever Store table the read left
                ' in place.
                Me.ReadXml(reader)
                Me.InitVars
            End If
        End Sub
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
            ' The schema is written to memory and the stream is rewound to position 0. Without the
            ' rewind, XmlSchema.Read would start at the end and find nothing to parse.
            Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
            Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
            stream.Position = 0
            Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
        End Function
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Friend Overloads Sub InitVars()
            ' Default form: re-points dtStore and also runs the table's own InitVars.
            Me.InitVars(true)
        End Sub
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Friend Overloads Sub InitVars(ByVal initTable As Boolean)
            ' The lookup is by name. A missing table yields Nothing (a CType of Nothing stays
            ' Nothing), while a "Store" table of another DataTable type makes the cast throw.
            Me.dtStore = CType(MyBase.Tables("Store"),clsDbStore.clsDtStore)
            ' The binary deserialization path passes False to skip the table's InitVars.
            If (initTable = true) Then
                If (Not (Me.dtStore) Is Nothing) Then
                    Me.dtStore.InitVars
                End If
            End If
        End Sub
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Private Sub InitClass()
            Me.DataSetName = "Store"
            Me.Prefix = ""
            Me.Namespace = "http://tempuri.org/Store.xsd"
            Me.EnforceConstraints = true
            Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
            Me.dtStore = New clsDbStore.clsDtStore()
            Me.Tables.Add(Me.dtStore)
        End Sub
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Private Function ShouldSerializeStore() As Boolean
            ' Returning False tells the designer not to emit the Store property's contents.
            Return false
        End Function
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
            ' Only removals trigger a refresh. For example, removing the Store table leaves
            ' dtStore Nothing after InitVars, while additions are ignored.
            If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
                Me.InitVars
            End If
        End Sub
        
        <System.Diagnostics.DebuggerStepThrough()>  _
        Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim ds As clsDsStore = New clsDsStore()
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any.Namespace = ds.Namespace
            sequence.Items.Add(any)
            type.Particle = sequence
            Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                ' The new schema goes into s1 once; s2 is cleared and refilled for each candidate
                ' schema in that namespace.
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
                        ' Only equal-length serializations are compared byte by byte. For example,
                        ' 1200 against 1200 bytes proceeds, while 1200 against 1180 moves to the
                        ' next candidate.
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            ' The loop stops at the first differing byte or at the end of s1.
                            ' Reaching the end means the schemas match, so type is returned
                            ' without adding a duplicate.
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    ' Both streams are closed whether the search returned early or ran to the end.
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            ' Reached when xs has no schema for the namespace or none of its schemas matches byte
            ' for byte.
            xs.Add(dsSchema)
            Return type
        End Function
        
        ''' <summary>
        ''' Same signature as the table's StoreRowChangeEventHandler, taking the typed row event
        ''' arguments.
        ''' </summary>
        Public Delegate Sub StoreRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbStore.clsDtStoreRowChangeEventArgs)
        
    End Class
