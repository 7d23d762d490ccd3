' Defines a strongly typed ADO.NET table, its row class and a row-change event argument for a
' seven-column POP_FilterDetails table, plus a DataSet that hosts that table. The table creates
' its columns in InitClass and caches them in fields. The row class reads and writes every value
' through those cached columns, so the fields must be set before any typed accessor is used;
' InitVars re-resolves them by name after cloning or deserialization. Base DataTable row events
' are re-raised as typed events that carry the cast row. The DataSet creates the table when
' constructed, refreshes its cached table reference whenever a table or relation is removed, and
' can rebuild its tables from an embedded XML schema when deserialized or read from XML.
Partial Friend NotInheritable Class clsDbPOP_FilterDetails
    ''' <summary>
    ''' This is the typed table. TypedTableBase lets callers enumerate its rows directly as
    ''' clsDrPOP_FilterDetails.
    ''' </summary>
    Friend Class clsDtPOP_FilterDetails
        Inherits Global.System.Data.TypedTableBase(Of clsDrPOP_FilterDetails)

        ''' <summary>
        ''' These column references are filled by InitClass or InitVars and are Nothing until one of
        ''' them runs. The row class reaches every value through them.
        ''' </summary>
        Private m_dcID As Global.System.Data.DataColumn
        Private m_dcFilterType As Global.System.Data.DataColumn
        Private m_dcSelectedFilter As Global.System.Data.DataColumn
        Private m_dcFilterName As Global.System.Data.DataColumn
        Private m_dcSelectedAdvFilter As Global.System.Data.DataColumn
        Private m_dcLastUpdated As Global.System.Data.DataColumn
        Private m_dcDBTimeStamp As Global.System.Data.DataColumn

        ''' <summary>
        ''' Builds a fresh table named POP_FilterDetails. BeginInit and EndInit bracket the column
        ''' creation so that the columns are added while the table is in its initialization state.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "POP_FilterDetails"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from an untyped table that was read from an XML schema.
        ''' CaseSensitive, Locale and Namespace are copied only where they differ from the owning
        ''' DataSet, so matching values stay inherited rather than pinned on this table. No columns
        ''' are created here; the DataSet merges them in afterwards and then calls InitVars.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' The argument table must belong to a DataSet, because its DataSet property is
            ' dereferenced in each of these comparisons.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture names. Two distinct CultureInfo objects for
            ' the same culture therefore count as equal and are not copied.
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
        ''' The base constructor restores the columns from the serialization data, so only the
        ''' cached column fields still need rebinding by name.
        ''' </summary>
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property FilterTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcFilterType
            End Get
        End Property

        Public ReadOnly Property SelectedFilterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcSelectedFilter
            End Get
        End Property

        Public ReadOnly Property FilterNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcFilterName
            End Get
        End Property

        Public ReadOnly Property SelectedAdvFilterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcSelectedAdvFilter
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        ''' <summary>
        ''' Returns Rows.Count. Rows marked deleted but not yet accepted are still in Rows, so they
        ''' are counted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The index is a zero-based position in Rows, and an out-of-range index throws from the
        ''' Rows collection. The cast always succeeds because NewRowFromBuilder creates every row as
        ''' a clsDrPOP_FilterDetails.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrPOP_FilterDetails
            Get
                Return CType(Me.Rows(index), clsDrPOP_FilterDetails)
            End Get
        End Property

        ''' <summary>
        ''' This and the three events below are the typed counterparts of the base RowChanging,
        ''' RowChanged, RowDeleting and RowDeleted events. They are raised from the On... overrides
        ''' further down.
        ''' </summary>
        Public Event POP_FilterDetailsRowChanging As POP_FilterDetailsRowChangeEventHandler

        Public Event POP_FilterDetailsRowChanged As POP_FilterDetailsRowChangeEventHandler

        Public Event POP_FilterDetailsRowDeleting As POP_FilterDetailsRowChangeEventHandler

        Public Event POP_FilterDetailsRowDeleted As POP_FilterDetailsRowChangeEventHandler

        ''' <summary>
        ''' Appends a row already made by NewPOP_FilterDetailsRow. Rows.Add throws if the row
        ''' already belongs to a table.
        ''' </summary>
        Public Overloads Sub AddPOP_FilterDetailsRow(ByVal row As clsDrPOP_FilterDetails)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates a row, fills it by position and appends it. The array follows column order, so
        ''' ID goes to column 0 and LastUpdated to column 5. It has six entries and none for
        ''' DBTimeStamp.
        ''' </summary>
        Public Overloads Function AddPOP_FilterDetailsRow(ByVal ID As Integer, ByVal FilterType As Integer, ByVal SelectedFilter As String, ByVal FilterName As String, ByVal SelectedAdvFilter As String, ByVal LastUpdated As Date) As clsDrPOP_FilterDetails
            Dim row_POP_FilterDetailsRow As clsDrPOP_FilterDetails = CType(Me.NewRow, clsDrPOP_FilterDetails)
            Dim columnValuesArray() As Object = New Object() {ID, FilterType, SelectedFilter, FilterName, SelectedAdvFilter, LastUpdated}
            row_POP_FilterDetailsRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_POP_FilterDetailsRow)
            Return row_POP_FilterDetailsRow
        End Function

        ''' <summary>
        ''' The base Clone copies the schema into an instance obtained from CreateInstance. The
        ''' clone's cached column fields are still empty at that point, so InitVars rebinds them by
        ''' name before the clone is returned.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtPOP_FilterDetails = CType(MyBase.Clone, clsDtPOP_FilterDetails)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base class calls this when cloning or copying, so that the result is this typed
        ''' table rather than a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtPOP_FilterDetails()
        End Function

        ''' <summary>
        ''' Each column is looked up by name. A column that is missing from the current schema
        ''' leaves its field Nothing, and the typed accessor that uses that field cannot work
        ''' afterwards.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcFilterType = MyBase.Columns("FilterType")
            Me.m_dcSelectedFilter = MyBase.Columns("SelectedFilter")
            Me.m_dcFilterName = MyBase.Columns("FilterName")
            Me.m_dcSelectedAdvFilter = MyBase.Columns("SelectedAdvFilter")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The order of the columns added here defines the ItemArray positions that
        ''' AddPOP_FilterDetailsRow depends on. ID, FilterType, SelectedFilter and LastUpdated
        ''' reject DBNull; FilterName, SelectedAdvFilter and DBTimeStamp allow it.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcFilterType = New Global.System.Data.DataColumn("FilterType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcFilterType.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFilterType)
            Me.m_dcSelectedFilter = New Global.System.Data.DataColumn("SelectedFilter", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcSelectedFilter.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSelectedFilter)
            Me.m_dcFilterName = New Global.System.Data.DataColumn("FilterName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcFilterName.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcFilterName)
            Me.m_dcSelectedAdvFilter = New Global.System.Data.DataColumn("SelectedAdvFilter", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcSelectedAdvFilter.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcSelectedAdvFilter)
            Me.m_dcLastUpdated = New Global.System.Data.DataColumn("LastUpdated", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            ' DBTimeStamp holds a byte array and allows DBNull. Together with FilterName and
            ' SelectedAdvFilter, it is one of the three nullable columns.
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' Returns a detached row that already has this table's schema. It is not in Rows until it
        ''' is passed to AddPOP_FilterDetailsRow.
        ''' </summary>
        Public Function NewPOP_FilterDetailsRow() As clsDrPOP_FilterDetails
            Return CType(Me.NewRow, clsDrPOP_FilterDetails)
        End Function

        ''' <summary>
        ''' Base NewRow calls this method. That is why every row in this table is a
        ''' clsDrPOP_FilterDetails and the casts elsewhere succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrPOP_FilterDetails(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type the table holds.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrPOP_FilterDetails)
        End Function

        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers are notified before typed
        ''' ones. The typed event arguments are only allocated when a typed handler is attached.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.POP_FilterDetailsRowChangedEvent) Is Nothing) Then
                RaiseEvent POP_FilterDetailsRowChanged(Me, New clsDtPOP_FilterDetailsRowChangeEventArgs(CType(e.Row, clsDrPOP_FilterDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern as OnRowChanged, applied to the notification sent before a row change takes
        ''' effect.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.POP_FilterDetailsRowChangingEvent) Is Nothing) Then
                RaiseEvent POP_FilterDetailsRowChanging(Me, New clsDtPOP_FilterDetailsRowChangeEventArgs(CType(e.Row, clsDrPOP_FilterDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern, applied to the notification sent after a row is deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.POP_FilterDetailsRowDeletedEvent) Is Nothing) Then
                RaiseEvent POP_FilterDetailsRowDeleted(Me, New clsDtPOP_FilterDetailsRowChangeEventArgs(CType(e.Row, clsDrPOP_FilterDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern, applied to the notification sent before a row is deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.POP_FilterDetailsRowDeletingEvent) Is Nothing) Then
                RaiseEvent POP_FilterDetailsRowDeleting(Me, New clsDtPOP_FilterDetailsRowChangeEventArgs(CType(e.Row, clsDrPOP_FilterDetails), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection instead of marking it deleted. The
        ''' removal therefore does not appear as a pending deletion in later change tracking.
        ''' </summary>
        Public Sub RemovePOP_FilterDetailsRow(ByVal row As clsDrPOP_FilterDetails)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' This delegate is the handler signature shared by the four typed row events.
        ''' </summary>
        Public Delegate Sub POP_FilterDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPOP_FilterDetailsRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed row. Each property indexes the underlying DataRow with the column object cached on the
    ''' owning table.
    ''' </summary>
    Friend Class clsDrPOP_FilterDetails
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The owning typed table is captured once at construction, so the property accessors do
        ''' not repeat the cast.
        ''' </summary>
        Private m_dtPOP_FilterDetails As clsDtPOP_FilterDetails

        ''' <summary>
        ''' The builder comes from the table's NewRowFromBuilder, so Table is a
        ''' clsDtPOP_FilterDetails and the cast holds.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPOP_FilterDetails = CType(Me.Table, clsDtPOP_FilterDetails)
        End Sub

        Public Property ID() As Integer
            Get
                ' The getter casts directly, with no DBNull check. It relies on the ID column
                ' rejecting DBNull. ID, FilterType, SelectedFilter and LastUpdated all follow this
                ' pattern.
                Return CType(Me(Me.m_dtPOP_FilterDetails.IDColumn), Integer)
            End Get
            Set(value As Integer)
                Me(Me.m_dtPOP_FilterDetails.IDColumn) = value
            End Set
        End Property

        Public Property FilterType() As Integer
            Get
                Return CType(Me(Me.m_dtPOP_FilterDetails.FilterTypeColumn), Integer)
            End Get
            Set(value As Integer)
                Me(Me.m_dtPOP_FilterDetails.FilterTypeColumn) = value
            End Set
        End Property

        Public Property SelectedFilter() As String
            Get
                Return CType(Me(Me.m_dtPOP_FilterDetails.SelectedFilterColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtPOP_FilterDetails.SelectedFilterColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' FilterName may hold DBNull. The cast from DBNull fails with InvalidCastException, which
        ''' the getter rethrows as a StrongTypingException, so callers should test IsFilterNameNull
        ''' before reading.
        ''' </summary>
        Public Property FilterName() As String
            Get
                Try
                    Return CType(Me(Me.m_dtPOP_FilterDetails.FilterNameColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FilterName' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.m_dtPOP_FilterDetails.FilterNameColumn) = value
            End Set
        End Property

        Public Function IsFilterNameNull() As Boolean
            Return Me.IsNull(Me.m_dtPOP_FilterDetails.FilterNameColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which this column permits. Afterwards IsFilterNameNull returns True and
        ''' the FilterName getter throws.
        ''' </summary>
        Public Sub SetFilterNameNull()
            Me(Me.m_dtPOP_FilterDetails.FilterNameColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' SelectedAdvFilter behaves like FilterName: it is nullable, and a DBNull value surfaces
        ''' as a StrongTypingException from the getter.
        ''' </summary>
        Public Property SelectedAdvFilter() As String
            Get
                Try
                    Return CType(Me(Me.m_dtPOP_FilterDetails.SelectedAdvFilterColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SelectedAdvFilter' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.m_dtPOP_FilterDetails.SelectedAdvFilterColumn) = value
            End Set
        End Property

        Public Function IsSelectedAdvFilterNull() As Boolean
            Return Me.IsNull(Me.m_dtPOP_FilterDetails.SelectedAdvFilterColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull. Afterwards IsSelectedAdvFilterNull returns True.
        ''' </summary>
        Public Sub SetSelectedAdvFilterNull()
            Me(Me.m_dtPOP_FilterDetails.SelectedAdvFilterColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtPOP_FilterDetails.LastUpdatedColumn), Date)
            End Get
            Set(value As Date)
                Me(Me.m_dtPOP_FilterDetails.LastUpdatedColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DBTimeStamp allows DBNull but has no helper of its own. Callers can test
        ''' IsNull(DBTimeStampColumn) on the row before reading.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Return CType(Me(Me.m_dtPOP_FilterDetails.DBTimeStampColumn), Byte())
            End Get
            Set(value As Byte())
                Me(Me.m_dtPOP_FilterDetails.DBTimeStampColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction, such as Add, Change or Delete, that the base
    ''' row event reported.
    ''' </summary>
    Friend Class clsDtPOP_FilterDetailsRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrPOP_FilterDetails

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrPOP_FilterDetails, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrPOP_FilterDetails
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class

End Class

''' <summary>
''' DataSet that holds the single POP_FilterDetails table and handles its serialization.
''' </summary>
Friend Class clsDsPOP_FilterDetails
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the table, refreshed by InitVars. It is Nothing when no table of that
    ''' name is present.
    ''' </summary>
    Private dtPOP_FilterDetails As clsDbPOP_FilterDetails.clsDtPOP_FilterDetails

    ''' <summary>
    ''' Defaults to IncludeSchema, so serialized data carries its XML schema along with it.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as a string stored under the "XmlSchema" key.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema, the schema is parsed into a scratch DataSet and its
        ' POP_FilterDetails table is wrapped in the typed class. The DataSet settings are copied,
        ' the rest is merged in, and then the fields are rebound. Otherwise the schema is read
        ' straight into this set.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("POP_FilterDetails")) Is Nothing) Then
                ' The typed constructor copies only table-level settings. The Merge call below
                ' brings in the columns.
                MyBase.Tables.Add(New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails(ds.Tables("POP_FilterDetails")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add adds any columns and tables that are absent here, including
            ' the columns of the freshly added typed table.
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Loads the row data only after the schema is in place.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content), Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property POP_FilterDetails() As clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
        Get
            Return Me.dtPOP_FilterDetails
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Visible), Global.System.ComponentModel.BrowsableAttribute(True)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' After the base clone, InitVars rebinds both the table reference and the table's column
        ' fields. The schema mode is copied so that the clone serializes the same way.
        Dim cln As clsDsPOP_FilterDetails = CType(MyBase.Clone, clsDsPOP_FilterDetails)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps the designer from serializing Tables. ShouldSerializeRelations
        ' does the same for Relations.
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' With IncludeSchema, Reset clears this set first. The XML, holding both schema and data,
        ' is read into a scratch DataSet and then wrapped and merged in the same way as the
        ' deserialization constructor. Otherwise the XML is read directly and the fields are
        ' rebound.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("POP_FilterDetails")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails(ds.Tables("POP_FilterDetails")))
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

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' Writes the schema into a memory stream and rewinds it to position 0, so the reader
        ' starts at the beginning. It then parses the stream back into an XmlSchema object.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Friend Overloads Sub InitVars()
        ' Rebinds both the DataSet's table field and that table's column fields.
        Me.InitVars(True)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' With initTable False, only this reference is refreshed and the table's column fields are
        ' left as they are.
        Me.dtPOP_FilterDetails = CType(MyBase.Tables("POP_FilterDetails"), clsDbPOP_FilterDetails.clsDtPOP_FilterDetails)
        If (initTable = True) Then
            If (Not (Me.dtPOP_FilterDetails) Is Nothing) Then
                Me.dtPOP_FilterDetails.InitVars()
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Private Sub InitClass()
        Me.DataSetName = "POP_FilterDetails"
        Me.Prefix = ""
        ' This value becomes the XML namespace of the set and its schema.
        Me.Namespace = "http://tempuri.org/POP_FilterDetails.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtPOP_FilterDetails = New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails()
        MyBase.Tables.Add(Me.dtPOP_FilterDetails)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Private Function ShouldSerializePOP_FilterDetails() As Boolean
        ' Returning False keeps the designer from serializing the POP_FilterDetails property.
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a rebind. InitVars then re-resolves the table by name, so the
        ' field becomes Nothing if POP_FilterDetails itself was removed.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsPOP_FilterDetails = New clsDsPOP_FilterDetails()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                ' Each schema already registered for that namespace is written to s2 and compared
                ' with s1. Schemas of different lengths are skipped without a byte comparison.
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Both streams advance together while their bytes match. If s1 reaches its
                        ' end, every byte was equal; for example, two 900-byte writes that match
                        ' throughout return early without adding a duplicate.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))

                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Both streams are closed here, including on the early return from inside the
                ' loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no identical schema is found, which includes the case where xs has no
        ' schema for this namespace at all.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Has the same signature as the table's own handler delegate, taking the typed row-change
    ''' event arguments.
    ''' </summary>
    Public Delegate Sub POP_FilterDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPOP_FilterDetails.clsDtPOP_FilterDetailsRowChangeEventArgs)
End Class
