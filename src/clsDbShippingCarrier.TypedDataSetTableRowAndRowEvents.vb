' Defines a typed in-memory table of shipping carrier records, its strongly typed row class, an
' event-args type for row events, and a DataSet that hosts the table and handles its binary and
' XML serialization. The table builds nine columns in a fixed order. Rows read and write those
' columns through DataColumn fields cached on the table, so after a clone, merge or
' deserialization InitVars must rebind those fields by column name. The dataset keeps its own
' field pointing at the table and refreshes it whenever a table or relation is removed. Typed row
' events fire after the base table's untyped ones.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbShippingCarrier
    Partial Friend Class clsDtShippingCarrier
        Inherits TypedTableBase(Of clsDrShippingCarrier)

        ''' <summary>
        ''' Column references set by InitClass or InitVars. Every typed accessor on the table and
        ''' its rows reads through these, so they are Nothing until one of those two has run.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcName As DataColumn
        Private m_dcURL As DataColumn
        Private m_dcTrackingURL As DataColumn
        Private m_dcShippingURL As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcCode As DataColumn

        ''' <summary>
        ''' Builds a standalone table named ShippingCarrier with its full column set, with column
        ''' creation bracketed by BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "ShippingCarrier"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a schema-only table and creates no columns. The
        ''' caller must then merge the source's columns in and call InitVars, as
        ''' clsDsShippingCarrier does. CaseSensitive, Locale and Namespace are copied only where
        ''' they differ from the source's dataset; otherwise they are inherited from whichever
        ''' dataset this table joins. The source table must belong to a DataSet, or these
        ''' comparisons fail with a null reference.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores the columns from the serialized stream, and InitVars then
        ''' binds the cached fields to those restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Me.m_dcName
            End Get
        End Property

        Public ReadOnly Property URLColumn() As DataColumn
            Get
                Return Me.m_dcURL
            End Get
        End Property

        Public ReadOnly Property TrackingURLColumn() As DataColumn
            Get
                Return Me.m_dcTrackingURL
            End Get
        End Property

        Public ReadOnly Property ShippingURLColumn() As DataColumn
            Get
                Return Me.m_dcShippingURL
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property CodeColumn() As DataColumn
            Get
                Return Me.m_dcCode
            End Get
        End Property

        ''' <summary>
        ''' Counts every entry in Rows, which includes rows marked Deleted that have not yet been
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the given index; an out-of-range index throws from the Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrShippingCarrier
            Get
                Return CType(Me.Rows(index), clsDrShippingCarrier)
            End Get
        End Property

        ''' <summary>
        ''' Typed counterparts of the base row events, raised by the overrides below once the base
        ''' handlers have run.
        ''' </summary>
        Public Event ShippingCarrierRowChanging As ShippingCarrierRowChangeEventHandler
        Public Event ShippingCarrierRowChanged As ShippingCarrierRowChangeEventHandler
        Public Event ShippingCarrierRowDeleting As ShippingCarrierRowChangeEventHandler
        Public Event ShippingCarrierRowDeleted As ShippingCarrierRowChangeEventHandler

        Public Overloads Sub AddShippingCarrierRow(ByVal row As clsDrShippingCarrier)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values are matched to columns by position, so this array must follow the column order
        ''' set in InitClass. The Nothing in the seventh slot leaves DBTimeStamp at DBNull, because
        ''' that column has no default value. Passing Nothing for a column such as Name likewise
        ''' leaves DBNull, which breaks that column's AllowDBNull rule when Rows.Add runs.
        ''' </summary>
        Public Overloads Function AddShippingCarrierRow(ByVal ID As Integer, ByVal Name As String, ByVal URL As String, ByVal TrackingURL As String, ByVal ShippingURL As String, ByVal LastUpdated As Date, ByVal HQID As Integer, ByVal Code As String) As clsDrShippingCarrier
            Dim rowShippingCarrier As clsDrShippingCarrier = CType(Me.NewRow, clsDrShippingCarrier)
            Dim columnValuesArray() As Object = New Object() {ID, Name, URL, TrackingURL, ShippingURL, LastUpdated, Nothing, HQID, Code}
            rowShippingCarrier.ItemArray = columnValuesArray
            Me.Rows.Add(rowShippingCarrier)
            Return rowShippingCarrier
        End Function

        ''' <summary>
        ''' MyBase.Clone builds the copy through CreateInstance and copies the schema. InitVars then
        ''' looks each column up by name in the clone, so the clone's accessors use the columns the
        ''' clone actually holds.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtShippingCarrier = CType(MyBase.Clone, clsDtShippingCarrier)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets base operations such as Clone produce this typed class instead of a plain
        ''' DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtShippingCarrier
        End Function

        ''' <summary>
        ''' Rebinds each cached field by column name. A missing column sets that field to Nothing
        ''' rather than raising an error, and any accessor that uses the field fails later.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcName = MyBase.Columns("Name")
            Me.m_dcURL = MyBase.Columns("URL")
            Me.m_dcTrackingURL = MyBase.Columns("TrackingURL")
            Me.m_dcShippingURL = MyBase.Columns("ShippingURL")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcCode = MyBase.Columns("Code")
        End Sub

        ''' <summary>
        ''' Creates the nine columns in the order AddShippingCarrierRow relies on. Only LastUpdated
        ''' and DBTimeStamp accept DBNull, which is why only those two have null helpers on the row
        ''' class.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcName = New DataColumn("Name", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcName)
            Me.m_dcURL = New DataColumn("URL", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcURL.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcURL)
            Me.m_dcTrackingURL = New DataColumn("TrackingURL", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTrackingURL.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTrackingURL)
            Me.m_dcShippingURL = New DataColumn("ShippingURL", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcShippingURL.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcShippingURL)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCode)

        End Sub

        ''' <summary>
        ''' Returns a detached row with this table's schema; it joins the table only when passed to
        ''' AddShippingCarrierRow or Rows.Add.
        ''' </summary>
        Public Function NewShippingCarrierRow() As clsDrShippingCarrier
            Return CType(Me.NewRow, clsDrShippingCarrier)
        End Function

        ''' <summary>
        ''' NewRow calls this, so every row the table creates is a clsDrShippingCarrier, which is
        ''' the type GetRowType reports.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrShippingCarrier(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrShippingCarrier)
        End Function

        ''' <summary>
        ''' The base raises the untyped RowChanged first. The cast succeeds because
        ''' NewRowFromBuilder makes every row of this table typed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ShippingCarrierRowChanged(Me, New clsDtShippingCarrierRowChangeEventArgs(CType(e.Row, clsDrShippingCarrier), e.Action))
        End Sub

        ''' <summary>
        ''' Same order as OnRowChanged: untyped subscribers first, then typed ones, both before the
        ''' change completes.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ShippingCarrierRowChanging(Me, New clsDtShippingCarrierRowChangeEventArgs(CType(e.Row, clsDrShippingCarrier), e.Action))
        End Sub

        ''' <summary>
        ''' For deletions the row is already marked Deleted when this runs, so reading its current
        ''' values throws; only the Original version of a row that had been accepted can still be
        ''' read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ShippingCarrierRowDeleted(Me, New clsDtShippingCarrierRowChangeEventArgs(CType(e.Row, clsDrShippingCarrier), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent ShippingCarrierRowDeleting(Me, New clsDtShippingCarrierRowChangeEventArgs(CType(e.Row, clsDrShippingCarrier), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes the row and detaches it at once, so no Deleted row remains in the
        ''' table afterwards.
        ''' </summary>
        Public Sub RemoveShippingCarrierRow(ByVal row As clsDrShippingCarrier)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by all four typed events declared above.
        ''' </summary>
        Public Delegate Sub ShippingCarrierRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtShippingCarrierRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed view over one row. Each property indexes the row by the column objects its owning
    ''' table caches, so that table's InitVars must have run before any property is used.
    ''' </summary>
    Friend Class clsDrShippingCarrier
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Set once at construction. Rows are built by their table's NewRowFromBuilder, so this
        ''' cast matches the owning table.
        ''' </summary>
        Private m_dtShippingCarrier As clsDtShippingCarrier

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtShippingCarrier = CType(Me.Table, clsDtShippingCarrier)
        End Sub

        ''' <summary>
        ''' Columns that disallow DBNull get no null guard. On a detached row where the value was
        ''' never set, the cast from DBNull throws InvalidCastException.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtShippingCarrier.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtShippingCarrier.IDColumn) = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CType(Me(Me.m_dtShippingCarrier.NameColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingCarrier.NameColumn) = Value
            End Set
        End Property

        Public Property URL() As String
            Get
                Return CType(Me(Me.m_dtShippingCarrier.URLColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingCarrier.URLColumn) = Value
            End Set
        End Property

        Public Property TrackingURL() As String
            Get
                Return CType(Me(Me.m_dtShippingCarrier.TrackingURLColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingCarrier.TrackingURLColumn) = Value
            End Set
        End Property

        Public Property ShippingURL() As String
            Get
                Return CType(Me(Me.m_dtShippingCarrier.ShippingURLColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingCarrier.ShippingURLColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The Try turns a DBNull value, which cannot be cast to Date, into a
        ''' StrongTypingException. Call IsLastUpdatedNull first to avoid it.
        ''' </summary>
        Public Property LastUpdated() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtShippingCarrier.LastUpdatedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtShippingCarrier.LastUpdatedColumn) = Value
            End Set
        End Property

        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtShippingCarrier.LastUpdatedColumn)
        End Function

        ''' <summary>
        ''' Writing DBNull is the only way to clear this column, because the Date setter cannot take
        ''' a null.
        ''' </summary>
        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtShippingCarrier.LastUpdatedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same null handling as LastUpdated: reading a DBNull value raises StrongTypingException,
        ''' so check IsDBTimeStampNull first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtShippingCarrier.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtShippingCarrier.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtShippingCarrier.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtShippingCarrier.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtShippingCarrier.HQIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtShippingCarrier.HQIDColumn) = Value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(Me.m_dtShippingCarrier.CodeColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingCarrier.CodeColumn) = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction taken from the base event args, both fixed at
    ''' construction.
    ''' </summary>
    Friend Class clsDtShippingCarrierRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrShippingCarrier

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrShippingCarrier, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrShippingCarrier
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
''' Hosts one ShippingCarrier table. After any InitVars call, its dtShippingCarrier field reflects
''' Tables("ShippingCarrier").
''' </summary>
Friend Class clsDsShippingCarrier
    Inherits System.Data.DataSet

    Private dtShippingCarrier As clsDbShippingCarrier.clsDtShippingCarrier

    ''' <summary>
    ''' The default, IncludeSchema, makes serialization write the schema next to the data, and the
    ''' readers below rebuild the typed table from that schema.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML branch the schema arrives as a string stored under the XmlSchema key. With
        ' IncludeSchema, a scratch DataSet parses it, its ShippingCarrier table is wrapped in the
        ' typed class and the dataset settings are copied. Merge with MissingSchemaAction.Add then
        ' brings the columns in before InitVars binds them. Otherwise the schema is read straight
        ' into this instance.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
            If (Not (ds.Tables("ShippingCarrier")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbShippingCarrier.clsDtShippingCarrier(ds.Tables("ShippingCarrier")))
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
            Me.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
        End If
        ' Loads the serialized rows once the schema is in place, then attaches the removal
        ' handlers.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property ShippingCarrier() As clsDbShippingCarrier.clsDtShippingCarrier
        Get
            ' Returns Nothing after the table has been removed, because SchemaChanged reruns
            ' InitVars on every removal.
            Return Me.dtShippingCarrier
        End Get
    End Property

    ''' <summary>
    ''' Overridden so the designer can show and set the mode. Clone copies it to the new instance.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide these collections from designer code serialization; both return the
    ''' base collections unchanged.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsShippingCarrier = CType(MyBase.Clone, clsDsShippingCarrier)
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
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("ShippingCarrier")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbShippingCarrier.clsDtShippingCarrier(ds.Tables("ShippingCarrier")))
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As MemoryStream = New MemoryStream()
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
        Me.dtShippingCarrier = CType(MyBase.Tables("ShippingCarrier"), clsDbShippingCarrier.clsDtShippingCarrier)
        If (initTable = True) Then
            If (Not (Me.dtShippingCarrier) Is Nothing) Then
                Me.dtShippingCarrier.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "ShippingCarrier"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ShippingCarrier.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtShippingCarrier = New clsDbShippingCarrier.clsDtShippingCarrier()
        MyBase.Tables.Add(Me.dtShippingCarrier)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeShippingCarrier() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub


    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsShippingCarrier = New clsDsShippingCarrier()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As MemoryStream = New MemoryStream()
            Dim s2 As MemoryStream = New MemoryStream()
            Try
                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, XmlSchema)
                    ' Empties s2 so each candidate schema is written from the start, with no bytes
                    ' left over from the previous one.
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
                ' Runs on every exit, including the early Return, so both streams are always
                ' closed.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when xs holds no schema for this namespace or none of them passed the
        ' comparison.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Has the same signature as the table's nested ShippingCarrierRowChangeEventHandler; the
    ''' table's events are declared with the nested delegate, not this one.
    ''' </summary>
    Public Delegate Sub ShippingCarrierRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbShippingCarrier.clsDtShippingCarrierRowChangeEventArgs)

End Class
