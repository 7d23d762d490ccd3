' Defines a strongly typed ADO.NET table, row and row-event type for role records, plus a DataSet
' that hosts one such table named "RR_Role". The table creates its eight columns, keeps them in
' fields, and rebinds those fields by name after a clone. Rows read and write values through
' column accessors on their owning table. The dataset builds its table on construction and rebinds
' its table field through InitVars after deserialization, an XML read or a clone, and again
' whenever a table or relation is removed. It can also publish its schema into an XmlSchemaSet,
' adding it only if no byte-identical schema is already there.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbRR_Role

    Partial Friend Class clsDtRR_Role
        Inherits TypedTableBase(Of clsDrRR_Role)

        ''' <summary>
        ''' Column references set by InitClass when the columns are created and reset by InitVars
        ''' through name lookup; they must be rebound whenever the table's columns are copied into a
        ''' new instance, as Clone does.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcProductNumber As DataColumn
        Private m_dcRoleName As DataColumn
        Private m_dcPrivileges As DataColumn
        Private m_dcDeleted As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        ''' <summary>
        ''' Typed events raised after the matching base DataTable event, carrying the row already
        ''' cast to clsDrRR_Role together with its DataRowAction.
        ''' </summary>
        Public Event RR_RoleRowChanging As RR_RoleRowChangeEventHandler
        Public Event RR_RoleRowChanged As RR_RoleRowChangeEventHandler
        Public Event RR_RoleRowDeleting As RR_RoleRowChangeEventHandler
        Public Event RR_RoleRowDeleted As RR_RoleRowChangeEventHandler

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast holds; values are assigned by
        ''' position, so the array order must match the column order in InitClass. The array has
        ''' seven values for eight columns, so DBTimeStamp, the eighth column, is not assigned and
        ''' stays null. Rows.Add then raises the changing and changed events.
        ''' </summary>
        Public Function AddRR_RoleRow(ByVal ID As System.Int32, ByVal HQID As System.Int32, ByVal ProductNumber As System.Int32, ByVal RoleName As String, ByVal Privileges As System.Int32, ByVal Deleted As Short, ByVal LastUpdated As Date) As clsDrRR_Role
            Dim rowRR_RoleRow As clsDrRR_Role = CType(Me.NewRow, clsDrRR_Role)
            Dim columnValuesArray() As Object = New Object() {ID, HQID, ProductNumber, RoleName, Privileges, Deleted, LastUpdated}
            rowRR_RoleRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowRR_RoleRow)
            Return rowRR_RoleRow
        End Function

        ''' <summary>
        ''' MyBase.Clone copies the schema into a fresh instance from CreateInstance, whose column
        ''' fields do not yet point at the copied columns; InitVars rebinds them by name.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtRR_Role = CType(MyBase.Clone, clsDtRR_Role)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Makes base copy operations such as Clone produce this typed class instead of a plain
        ''' DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtRR_Role
        End Function

        ''' <summary>
        ''' A name lookup on Columns returns Nothing when no such column exists, so a missing column
        ''' leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()

            Me.m_dcID = Me.Columns("ID")
            Me.m_dcHQID = Me.Columns("HQID")
            Me.m_dcProductNumber = Me.Columns("ProductNumber")
            Me.m_dcRoleName = Me.Columns("RoleName")
            Me.m_dcPrivileges = Me.Columns("Privileges")
            Me.m_dcDeleted = Me.Columns("Deleted")
            Me.m_dcLastUpdated = Me.Columns("LastUpdated")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")

        End Sub

        ''' <summary>
        ''' Column order here is the positional order AddRR_RoleRow relies on. Every column except
        ''' DBTimeStamp has AllowDBNull False, so while constraints are enforced, a row that leaves
        ''' any of the first seven columns null is rejected when added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcHQID)
            Me.m_dcProductNumber = New DataColumn("ProductNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcProductNumber.AllowDBNull = False
            Me.Columns.Add(Me.m_dcProductNumber)
            Me.m_dcRoleName = New DataColumn("RoleName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRoleName.AllowDBNull = False
            Me.Columns.Add(Me.m_dcRoleName)
            Me.m_dcPrivileges = New DataColumn("Privileges", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrivileges.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPrivileges)
            Me.m_dcDeleted = New DataColumn("Deleted", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcDeleted.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDeleted)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = False
            Me.Columns.Add(Me.m_dcLastUpdated)
            ' DBTimeStamp is a byte array and the only column that accepts DBNull; the row class
            ' gives it the IsDBTimeStampNull and SetDBTimeStampNull helpers.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' Returns a detached row that is not yet in Rows; the caller fills every non-null column
        ''' and then adds it with Rows.Add.
        ''' </summary>
        Public Function NewRR_RoleRow() As clsDrRR_Role
            Return CType(Me.NewRow, clsDrRR_Role)
        End Function

        ''' <summary>
        ''' Hook that DataTable.NewRow uses to create rows; it is what makes the clsDrRR_Role casts
        ''' in NewRR_RoleRow and AddRR_RoleRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrRR_Role(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type to use when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrRR_Role)
        End Function

        ''' <summary>
        ''' The base event fires first, and the typed event is raised only when a handler is
        ''' attached, which is when the event's backing field is non-Nothing. Casting e.Row is valid
        ''' because NewRowFromBuilder creates only clsDrRR_Role rows.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.RR_RoleRowChangedEvent) Is Nothing) Then
                RaiseEvent RR_RoleRowChanged(Me, New clsDtRR_RoleRowChangeEventArgs(CType(e.Row, clsDrRR_Role), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the change is committed, so an exception thrown by a handler aborts the
        ''' change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.RR_RoleRowChangingEvent) Is Nothing) Then
                RaiseEvent RR_RoleRowChanging(Me, New clsDtRR_RoleRowChangeEventArgs(CType(e.Row, clsDrRR_Role), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.RR_RoleRowDeletedEvent) Is Nothing) Then
                RaiseEvent RR_RoleRowDeleted(Me, New clsDtRR_RoleRowChangeEventArgs(CType(e.Row, clsDrRR_Role), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Deleting fires before the row is marked deleted and Deleted fires afterward; both follow
        ''' the same pattern as the changed and changing overrides.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.RR_RoleRowDeletingEvent) Is Nothing) Then
                RaiseEvent RR_RoleRowDeleting(Me, New clsDtRR_RoleRowChangeEventArgs(CType(e.Row, clsDrRR_Role), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove amounts to Delete followed by AcceptChanges, so the row leaves the table
        ''' outright instead of staying in the Deleted state.
        ''' </summary>
        Public Sub RemoveRR_RoleRow(ByVal row As clsDrRR_Role)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Handler signature shared by the four typed row events declared above.
        ''' </summary>
        Public Delegate Sub RR_RoleRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtRR_RoleRowChangeEventArgs)

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrRR_Role
        Inherits DataRow

        ''' <summary>
        ''' Owning table, captured once in the constructor, so each property reads through that
        ''' table's column accessors instead of looking columns up by name.
        ''' </summary>
        Private m_dtRR_Role As clsDtRR_Role

        ''' <summary>
        ''' Reached through NewRowFromBuilder; the base constructor attaches the row to the
        ''' builder's table, which must be a clsDtRR_Role for this cast to work.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtRR_Role = CType(Me.Table, clsDtRR_Role)
        End Sub

        ''' <summary>
        ''' Getters for the non-null columns cast directly. A DBNull value, such as in a row from
        ''' NewRR_RoleRow that is not yet filled, makes CType throw InvalidCastException.
        ''' </summary>
        Public Property ID() As System.Int32
            Get
                Return CType(Me(Me.m_dtRR_Role.IDColumn), System.Int32)
            End Get
            Set(ByVal value As System.Int32)
                Me(Me.m_dtRR_Role.IDColumn) = value
            End Set
        End Property

        Public Property HQID() As System.Int32
            Get
                Return CType(Me(Me.m_dtRR_Role.HQIDColumn), System.Int32)
            End Get
            Set(ByVal value As System.Int32)
                Me(Me.m_dtRR_Role.HQIDColumn) = value
            End Set
        End Property

        Public Property ProductNumber() As System.Int32
            Get
                Return CType(Me(Me.m_dtRR_Role.ProductNumberColumn), System.Int32)
            End Get
            Set(ByVal value As System.Int32)
                Me(Me.m_dtRR_Role.ProductNumberColumn) = value
            End Set
        End Property

        Public Property RoleName() As String
            Get
                Return CType(Me(Me.m_dtRR_Role.RoleNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRR_Role.RoleNameColumn) = value
            End Set
        End Property

        Public Property Privileges() As System.Int32
            Get
                Return CType(Me(Me.m_dtRR_Role.PrivilegesColumn), System.Int32)
            End Get
            Set(ByVal value As System.Int32)
                Me(Me.m_dtRR_Role.PrivilegesColumn) = value
            End Set
        End Property

        Public Property Deleted() As Short
            Get
                Return CType(Me(Me.m_dtRR_Role.DeletedColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtRR_Role.DeletedColumn) = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtRR_Role.LastUpdatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtRR_Role.LastUpdatedColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The getter turns the InvalidCastException raised by a DBNull value into a
        ''' StrongTypingException, so callers check IsDBTimeStampNull before reading.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtRR_Role.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtRR_Role.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True while the timestamp holds DBNull, which is also the state of a row created through
        ''' AddRR_RoleRow.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtRR_Role.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' The setter takes a Byte() and cannot store DBNull, so this sets the column's null state
        ''' instead.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtRR_Role.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtRR_RoleRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Both fields are set only in the constructor and exposed read-only.
        ''' </summary>
        Private eventRow As clsDrRR_Role
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrRR_Role, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrRR_Role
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
''' Typed DataSet whose single table is clsDbRR_Role.clsDtRR_Role, reached through the RR_Role
''' property.
''' </summary>
Friend Class clsDsRR_Role
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the "RR_Role" table; InitVars refreshes it after anything that can
    ''' replace or remove that table.
    ''' </summary>
    Private dtRR_Role As clsDbRR_Role.clsDtRR_Role

    ''' <summary>
    ''' Private backing field for SchemaSerializationMode, which the base class does not copy, so
    ''' Clone copies it explicitly.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' InitClass runs inside BeginInit/EndInit. The SchemaChanged handlers are attached only after
    ''' the table is added, so building the table does not invoke them.
    ''' </summary>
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

    ''' <summary>
    ''' Serialization constructor. With binary serialization, the base constructor has already
    ''' restored the tables, so only the dataset's table field is rebound; InitVars(False) leaves
    ''' the table's own column fields alone.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' Otherwise the schema arrives as an XML string stored under "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' With IncludeSchema, the schema is loaded into a scratch DataSet, its RR_Role table is
        ' used to build a new typed table, dataset-level settings are copied over, and the rest is
        ' merged in.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("RR_Role")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRR_Role.clsDtRR_Role(ds.Tables("RR_Role")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in any tables or columns from the scratch set that
            ' this dataset lacks; InitVars then rebinds the cached fields to the merged table.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' In ExcludeSchema mode, the schema is read straight into this dataset.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' The row data is loaded only after the schema is in place, and the handlers are attached
        ' last, so these steps do not trigger SchemaChanged.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Returns the cached field, which is Nothing after the RR_Role table has been removed, because
    ''' SchemaChanged then reruns InitVars.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property RR_Role() As clsDbRR_Role.clsDtRR_Role
        Get
            Return Me.dtRR_Role
        End Get
    End Property

    <BrowsableAttribute(True)> _
    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Builds the same layout as the public constructor but attaches no SchemaChanged handlers.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone creates a new instance, but its table field and the private schema mode field
    ''' are not carried over, so both are set here.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsRR_Role = CType(MyBase.Clone, clsDsRR_Role)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the tables and relations out of designer-generated code.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With IncludeSchema, the dataset is reset and the whole XML is read into a scratch set, then
    ''' rebuilt the same way as the serialization constructor; otherwise the XML is read directly
    ''' into this dataset. Both paths end by rebinding the fields.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("RR_Role")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRR_Role.clsDtRR_Role(ds.Tables("RR_Role")))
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
    ''' Writes the schema to memory and parses it back. The stream must be rewound to position 0
    ''' first, or the reader would start at the end and find no schema.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' A name lookup returns Nothing when there is no "RR_Role" table, which leaves the field
    ''' Nothing. If a plain DataTable with that name exists, the CType throws InvalidCastException.
    ''' initTable False skips rebinding the table's columns.
    ''' </summary>
    <DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.dtRR_Role = CType(MyBase.Tables("RR_Role"), clsDbRR_Role.clsDtRR_Role)
        If initTable = True Then
            If (Not (Me.dtRR_Role) Is Nothing) Then
                Me.dtRR_Role.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the fixed dataset name, namespace and settings, then creates and adds the single typed
    ''' table.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "RR_Role"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/RR_Role.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtRR_Role = New clsDbRR_Role.clsDtRR_Role()
        MyBase.Tables.Add(Me.dtRR_Role)
    End Sub

    ''' <summary>
    ''' Returns False, so the designer does not serialize the RR_Role property.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Function ShouldSerializeRR_Role() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals trigger a rebind; for example, removing the RR_Role table makes InitVars set
    ''' dtRR_Role to Nothing. Additions are ignored.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Returns a complex type holding an xs:any element in this dataset's namespace. It adds this
    ''' dataset's schema to xs unless a byte-identical schema already exists under the same target
    ''' namespace.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Xml.Schema.XmlSchemaSet) As Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsRR_Role = New clsDsRR_Role()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then

            ' s1 holds this dataset's schema, written once; s2 is truncated and rewritten for each
            ' candidate in that namespace.
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try

                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Only candidates of equal length are compared byte by byte. The inner loop
                    ' stops at the first mismatch or at the end of s1, so reaching the end means
                    ' every byte matched. For example, with two 900-byte schemas that differ at
                    ' byte 40, the position stops at 41, which is short of 900, so the next
                    ' candidate is tried.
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
                ' Runs both for the early Return on a match and for normal completion.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no identical schema was found or when the namespace was not yet in the set.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Same signature as the table's nested RR_RoleRowChangeEventHandler, declared at dataset
    ''' level.
    ''' </summary>
    Public Delegate Sub RR_RoleRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbRR_Role.clsDtRR_RoleRowChangeEventArgs)

End Class
