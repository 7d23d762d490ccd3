' Defines a strongly typed ADO.NET table, row and row-change event args, nested in
' clsDbShippingWebPair, plus a typed DataSet that holds one such table named "ShippingWebPair".
' The table creates eight columns in InitClass and keeps them in fields. InitVars re-binds those
' fields by column name whenever the table's columns came from somewhere else, such as
' deserialization, cloning or a schema merge. Each row caches its owning table and reads and
' writes cells through that table's column fields. The DataSet either builds the table itself or
' rebuilds it from serialized XML or binary data, and re-links its table field whenever a table or
' relation is removed.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbShippingWebPair

    Partial Friend Class clsDtShippingWebPair
        Inherits TypedTableBase(Of clsDrShippingWebPair)

        ''' <summary>
        ''' Builds the full column set between BeginInit and EndInit, so the schema is complete
        ''' before initialization finishes.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "ShippingWebPair"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub
        ''' <summary>
        ''' Copies table-level settings from a plain table read out of a schema, and creates no
        ''' columns; the later merge adds them and InitVars binds the fields. CaseSensitive, Locale
        ''' and Namespace are set only where they differ from the source DataSet, so otherwise they
        ''' follow whichever DataSet this table joins. The source table must belong to a DataSet,
        ''' because its DataSet properties are read.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string form rather than by object identity.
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
        ''' The base constructor restores the serialized columns, so InitVars only binds the fields
        ''' by name; calling InitClass here would add the columns a second time.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

#Region "column accessor"
        ''' <summary>
        ''' The column accessors return fields set by InitClass or InitVars; after the copy
        ''' constructor they stay unset until InitVars runs.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property
        Public ReadOnly Property CarrierIDColumn() As DataColumn
            Get
                Return Me.m_dcCarrierID
            End Get
        End Property
        Public ReadOnly Property VariableColumn() As DataColumn
            Get
                Return Me.m_dcVariable
            End Get
        End Property
        Public ReadOnly Property ValueColumn() As DataColumn
            Get
                Return Me.m_dcValue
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
        Public ReadOnly Property URLColumn() As DataColumn
            Get
                Return Me.m_dcURL
            End Get
        End Property
        Public ReadOnly Property DirectionColumn() As DataColumn
            Get
                Return Me.m_dcDirection
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row of this table a
        ''' clsDrShippingWebPair; an out-of-range index throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrShippingWebPair
            Get
                Return CType(Me.Rows(index), clsDrShippingWebPair)
            End Get
        End Property
#End Region

#Region "row events"
#End Region

#Region "row methods"
        ''' <summary>
        ''' The row should come from NewShippingWebPairRow on this table, since a row that belongs
        ''' to another table is rejected by Rows.Add.
        ''' </summary>
        Public Overloads Sub AddShippingWebPairRow(ByVal row As clsDrShippingWebPair)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Values are placed by position in the column order set by InitClass, so this array must
        ''' change if that order changes. Nothing fills the DBTimeStamp slot, which leaves it at its
        ''' column default, DBNull. For example, (5, 2, "k", "v", d, "u", 1) gives ID=5,
        ''' CarrierID=2, Variable="k", Value="v", LastUpdated=d, DBTimeStamp=DBNull, URL="u",
        ''' Direction=1.
        ''' </summary>
        Public Overloads Function AddShippingWebPairRow(ByVal ID As Integer, ByVal CarrierID As Integer, ByVal Variable As String, ByVal Value As String, ByVal LastUpdated As Date, ByVal URL As String, ByVal Direction As Integer) As clsDrShippingWebPair
            Dim rowclsDrShippingWebPair As clsDrShippingWebPair = CType(Me.NewRow, clsDrShippingWebPair)
            Dim columnValuesArray() As Object = New Object() {ID, CarrierID, Variable, Value, LastUpdated, Nothing, URL, Direction}
            rowclsDrShippingWebPair.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrShippingWebPair)
            Return rowclsDrShippingWebPair
        End Function
#End Region

        ''' <summary>
        ''' The base clone produces a new typed instance through CreateInstance. InitVars then
        ''' points the clone's column fields at the clone's own columns, found by name.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtShippingWebPair = CType(MyBase.Clone, clsDtShippingWebPair)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Base operations such as Clone use this to get a typed table rather than a plain
        ''' DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtShippingWebPair()
        End Function

        ''' <summary>
        ''' Binds each field by name. A missing column leaves its field as Nothing, because the
        ''' by-name indexer returns Nothing instead of throwing. Both the DataSet and Clone depend
        ''' on this after columns are created elsewhere.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcCarrierID = MyBase.Columns("CarrierID")
            Me.m_dcVariable = MyBase.Columns("Variable")
            Me.m_dcValue = MyBase.Columns("Value")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcURL = MyBase.Columns("URL")
            Me.m_dcDirection = MyBase.Columns("Direction")
        End Sub

        ''' <summary>
        ''' The order of the Add calls fixes the ItemArray order used by AddShippingWebPairRow. Only
        ''' LastUpdated and DBTimeStamp accept DBNull; a row with DBNull in any other column is
        ''' rejected when it is added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcCarrierID = New DataColumn("CarrierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCarrierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCarrierID)
            Me.m_dcVariable = New DataColumn("Variable", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcVariable.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcVariable)
            Me.m_dcValue = New DataColumn("Value", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcValue.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcValue)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcURL = New DataColumn("URL", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcURL.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcURL)
            Me.m_dcDirection = New DataColumn("Direction", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDirection.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDirection)
        End Sub

        ''' <summary>
        ''' The new row is detached and is counted in Rows only after it has been added.
        ''' </summary>
        Public Function NewShippingWebPairRow() As clsDrShippingWebPair
            Return CType(Me.NewRow, clsDrShippingWebPair)
        End Function

        ''' <summary>
        ''' The base calls this for every row it builds, which is what makes the typed casts in this
        ''' file valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrShippingWebPair(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrShippingWebPair)
        End Function

#Region "raise row events"
        ''' <summary>
        ''' Each override lets the base raise its standard event first, then re-raises it as a typed
        ''' event carrying the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ShippingWebPairRowChanged(Me, New clsDtShippingWebPairRowChangeEventArgs(CType(e.Row, clsDrShippingWebPair), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ShippingWebPairRowChanging(Me, New clsDtShippingWebPairRowChangeEventArgs(CType(e.Row, clsDrShippingWebPair), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ShippingWebPairRowDeleted(Me, New clsDtShippingWebPairRowChangeEventArgs(CType(e.Row, clsDrShippingWebPair), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent ShippingWebPairRowDeleting(Me, New clsDtShippingWebPairRowChangeEventArgs(CType(e.Row, clsDrShippingWebPair), e.Action))
        End Sub
#End Region

        ''' <summary>
        ''' Rows.Remove drops the row from the collection instead of leaving it marked as deleted,
        ''' so no delete remains pending for it.
        ''' </summary>
        Public Sub RemoveShippingWebPairRow(ByVal row As clsDrShippingWebPair)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub ShippingWebPairRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtShippingWebPairRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed row; each property reads or writes one cell through the owning table's cached column.
    ''' </summary>
    Friend Class clsDrShippingWebPair
        Inherits DataRow

#Region "private member variables"
        ''' <summary>
        ''' Set once in the constructor and used by every property to find its column.
        ''' </summary>
        Private m_dtShippingWebPair As clsDtShippingWebPair
#End Region

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table, so Me.Table is the owning
            ' typed table.
            Me.m_dtShippingWebPair = CType(Me.Table, clsDtShippingWebPair)
        End Sub

        ''' <summary>
        ''' Non-nullable getters cast the cell directly, so reading a cell that still holds DBNull,
        ''' as on a new unfilled row, throws InvalidCastException without being wrapped.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtShippingWebPair.IDColumn), System.Int32)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtShippingWebPair.IDColumn) = Value
            End Set
        End Property
        Public Property CarrierID() As Integer
            Get
                Return CType(Me(Me.m_dtShippingWebPair.CarrierIDColumn), System.Int32)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtShippingWebPair.CarrierIDColumn) = Value
            End Set
        End Property
        Public Property Variable() As String
            Get
                Return CType(Me(Me.m_dtShippingWebPair.VariableColumn), System.String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingWebPair.VariableColumn) = Value
            End Set
        End Property
        Public Property Value() As String
            Get
                Return CType(Me(Me.m_dtShippingWebPair.ValueColumn), System.String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingWebPair.ValueColumn) = Value
            End Set
        End Property
        ''' <summary>
        ''' A DBNull cell fails the cast, and the failure is rethrown as StrongTypingException; call
        ''' IsLastUpdatedNull first to avoid it.
        ''' </summary>
        Public Property LastUpdated() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtShippingWebPair.LastUpdatedColumn), System.DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtShippingWebPair.LastUpdatedColumn) = Value
            End Set
        End Property
        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtShippingWebPair.LastUpdatedColumn)
        End Function
        ''' <summary>
        ''' Storing DBNull is allowed because InitClass made LastUpdated nullable.
        ''' </summary>
        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtShippingWebPair.LastUpdatedColumn) = System.Convert.DBNull
        End Sub
        ''' <summary>
        ''' Same pattern as LastUpdated: a DBNull cell throws StrongTypingException, so check
        ''' IsDBTimeStampNull before reading.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtShippingWebPair.DBTimeStampColumn), System.Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtShippingWebPair.DBTimeStampColumn) = Value
            End Set
        End Property
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtShippingWebPair.DBTimeStampColumn)
        End Function
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtShippingWebPair.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
        ''' <summary>
        ''' URL does not allow DBNull, so this getter has no null wrapper.
        ''' </summary>
        Public Property URL() As String
            Get
                Return CType(Me(Me.m_dtShippingWebPair.URLColumn), System.String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtShippingWebPair.URLColumn) = Value
            End Set
        End Property
        Public Property Direction() As Integer
            Get
                Return CType(Me(Me.m_dtShippingWebPair.DirectionColumn), System.Int32)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtShippingWebPair.DirectionColumn) = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds the typed row and action for one change; both are set at construction and are
    ''' read-only afterwards.
    ''' </summary>
    Friend Class clsDtShippingWebPairRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrShippingWebPair
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrShippingWebPair, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrShippingWebPair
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
''' Typed DataSet holding the single ShippingWebPair table, with support for binary and XML
''' serialization.
''' </summary>
Friend Class clsDsShippingWebPair
    Inherits DataSet

    ''' <summary>
    ''' Refreshed by InitVars, and Nothing whenever no table named "ShippingWebPair" is present.
    ''' </summary>
    Private dtShippingWebPair As clsDbShippingWebPair.clsDtShippingWebPair
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' The handler is attached after InitClass has added the table, so that addition triggers
    ''' nothing; the handler acts only on removals in any case.
    ''' </summary>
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
    ''' <summary>
    ''' Deserialization constructor. On the binary path the base has already restored the tables, so
    ''' only the table field is re-linked; the table's own deserialization constructor has already
    ''' bound its columns.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' On the XML path the schema is stored as a string under "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' With an included schema, the plain table read from it is wrapped in the typed table, the
        ' DataSet settings are copied, and a merge adds any remaining schema items. Otherwise the
        ' schema is read straight into this DataSet.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("ShippingWebPair")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbShippingWebPair.clsDtShippingWebPair(ds.Tables("ShippingWebPair")))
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
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema has been set up, so it lands in the typed
        ' columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ShippingWebPair() As clsDbShippingWebPair.clsDtShippingWebPair
        Get
            Return Me.dtShippingWebPair
        End Get
    End Property
    ''' <summary>
    ''' The mode is kept in a field that defaults to IncludeSchema, and Clone copies it.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
    ''' <summary>
    ''' Tables and Relations are redeclared only to hide them from designer serialization; both
    ''' return the base collections.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the typed table inside BeginInit and EndInit when the base asks for the derived
    ''' DataSet to be initialized.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub
    ''' <summary>
    ''' InitVars links the clone's own table and columns, and the schema mode is carried over by
    ''' hand.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsShippingWebPair = CType(MyBase.Clone, clsDsShippingWebPair)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    ''' <summary>
    ''' Returning False keeps tables and relations out of the designer's separate serialization.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Reset empties the DataSet before the typed table is rebuilt from the XML. Without an
    ''' included schema, the XML is read into the existing table, and InitVars then re-binds it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("ShippingWebPair")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbShippingWebPair.clsDtShippingWebPair(ds.Tables("ShippingWebPair")))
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
    ''' <summary>
    ''' The stream is rewound to 0 after writing, so the reader parses the schema from its start.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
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
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' If the table has been removed, the lookup gives Nothing, and the check below skips
        ' column binding.
        Me.dtShippingWebPair = CType(MyBase.Tables("ShippingWebPair"), clsDbShippingWebPair.clsDtShippingWebPair)
        If (initTable = True) Then
            If (Not (Me.dtShippingWebPair) Is Nothing) Then
                Me.dtShippingWebPair.InitVars()
            End If
        End If
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "ShippingWebPair"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ShippingWebPair.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtShippingWebPair = New clsDbShippingWebPair.clsDtShippingWebPair()
        MyBase.Tables.Add(Me.dtShippingWebPair)
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeShippingWebPair() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Only removals re-link the fields; additions leave the current table field in place.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub
    ''' <summary>
    ''' Returns a complex type whose sequence is a single xs:any in this DataSet's namespace. It
    ''' also adds this DataSet's schema to xs unless an identical one is already registered under
    ''' the same target namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsShippingWebPair = New clsDsShippingWebPair()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            ' s1 holds this DataSet's serialized schema, and s2 is reused for each existing
            ' candidate.
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' Truncating s2 clears the previous candidate's bytes before the next one is
                    ' written.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Equal lengths are checked first, so bytes are compared only when a match is
                    ' still possible.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Compares the streams byte by byte until the first mismatch or the end of
                        ' s1. ReadByte advances both streams even on a mismatch, so for two
                        ' 100-byte schemas that differ at byte 40, s1.Position ends at 40, not
                        ' 100.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 means every byte matched, so the schema is
                        ' already present and is not added again.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Both streams are closed on every exit, including the early return inside the
                ' loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when the target namespace is absent or no candidate matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub ShippingWebPairRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbShippingWebPair.clsDtShippingWebPairRowChangeEventArgs)

End Class
