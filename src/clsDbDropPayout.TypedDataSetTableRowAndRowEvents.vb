' Holds drop/payout records in a strongly typed in-memory table: a typed table, its typed row,
' typed change-event arguments, and a DataSet that contains the table and serializes it. The
' DataSet's InitClass creates the table, and the table's InitClass builds ten columns and caches
' them in fields. Rows are made through NewRowFromBuilder, so each row is a clsDrDropPayout that
' reads and writes through those cached columns. Whenever cloning, deserialization or XML reading
' replaces the table or its columns, InitVars must run to point the DataSet's table field and the
' table's column fields at the new objects; otherwise typed accessors would use stale columns. The
' table re-raises the base row change and delete notifications as typed events that carry the
' typed row and the action.
Imports System.Runtime.Serialization
Imports System.Xml

Partial Friend NotInheritable Class clsDbDropPayout
    Partial Friend Class clsDtDropPayout
        Inherits System.Data.TypedTableBase(Of clsDbDropPayout.clsDrDropPayout)

        ''' <summary>
        ''' Cached column references. InitClass sets them on construction, and InitVars looks them
        ''' up again by name after cloning or deserialization, so row properties can index by
        ''' DataColumn instead of by name.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcBatchNumber As DataColumn
        Private m_dcTime As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcAmount As DataColumn
        Private m_dcComment As DataColumn
        Private m_dcRecipient As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcReasonCodeID As DataColumn

        ''' <summary>
        ''' Builds an empty table named "DropPayout" with its full column set, with
        ''' BeginInit/EndInit around the column setup.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "DropPayout"
            BeginInit()
            InitClass()
            EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a schema table read during deserialization; the
        ''' columns arrive later, when the DataSet merges the source and calls InitVars. Case
        ''' sensitivity, locale and namespace are copied only where they differ from the source's
        ''' DataSet; otherwise they follow the DataSet this table joins. The source table must
        ''' belong to a DataSet, because that DataSet's settings are read.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Me.Locale = table.Locale
            If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores columns and rows, and InitVars then binds the cached
        ''' fields to the restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        ''' <summary>
        ''' This and the other column accessors return Nothing until InitClass or InitVars has run.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property TimeColumn() As DataColumn
            Get
                Return Me.m_dcTime
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.m_dcAmount
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
            End Get
        End Property

        Public ReadOnly Property RecipientColumn() As DataColumn
            Get
                Return Me.m_dcRecipient
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcReasonCodeID
            End Get
        End Property

        ''' <summary>
        ''' Uses Rows.Count, which includes rows marked deleted until their changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based index into Rows; the cast succeeds because NewRowFromBuilder makes every row
        ''' a clsDrDropPayout.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrDropPayout
            Get
                Return CType(Me.Rows(index), clsDrDropPayout)
            End Get
        End Property

        ''' <summary>
        ''' These four typed events are raised by the OnRow* overrides below, after the base
        ''' DataTable events.
        ''' </summary>
        Public Event DropPayoutRowChanging As DropPayoutRowChangeEventHandler

        Public Event DropPayoutRowChanged As DropPayoutRowChangeEventHandler

        Public Event DropPayoutRowDeleting As DropPayoutRowChangeEventHandler

        Public Event DropPayoutRowDeleted As DropPayoutRowChangeEventHandler

        ''' <summary>
        ''' Adds a row made earlier, for example by NewDropPayoutRow; Rows.Add throws if the row
        ''' already belongs to a table.
        ''' </summary>
        Public Overloads Sub AddDropPayoutRow(ByVal row As clsDrDropPayout)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values are positional and follow the column order set in InitClass. For example, (1, 5,
        ''' 12, t, 3, 20.5D, "a", "b", 2) gives ItemArray {1, 5, 12, t, 3, 20.5, "a", "b", Nothing,
        ''' 2}. Nothing in the ninth slot leaves DBTimeStamp at DBNull, since that column has no
        ''' default. Comment and Recipient do not allow DBNull, so they need real strings.
        ''' </summary>
        Public Overloads Function AddDropPayoutRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal BatchNumber As Integer, ByVal Time As Date, ByVal CashierID As Integer, ByVal Amount As Decimal, ByVal Comment As String, ByVal Recipient As String, ByVal ReasonCodeID As Integer) As clsDrDropPayout
            Dim rowclsDrDropPayout As clsDrDropPayout = CType(Me.NewRow, clsDrDropPayout)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, BatchNumber, Time, CashierID, Amount, Comment, Recipient, Nothing, ReasonCodeID}
            rowclsDrDropPayout.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrDropPayout)
            Return rowclsDrDropPayout
        End Function

        ''' <summary>
        ''' The base class builds the copy through CreateInstance. InitVars then looks up the
        ''' clone's columns by name, so its cached fields point at its own columns and not at this
        ''' table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtDropPayout = CType(MyBase.Clone, clsDtDropPayout)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets base operations that need a new table instance, such as Clone, produce this typed
        ''' class.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtDropPayout()
        End Function

        ''' <summary>
        ''' Finds each column by name. A missing name leaves Nothing in that field without an error,
        ''' and a later row accessor for that column would then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
            Me.m_dcTime = MyBase.Columns("Time")
            Me.m_dcCashierID = MyBase.Columns("CashierID")
            Me.m_dcAmount = MyBase.Columns("Amount")
            Me.m_dcComment = MyBase.Columns("Comment")
            Me.m_dcRecipient = MyBase.Columns("Recipient")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcReasonCodeID = MyBase.Columns("ReasonCodeID")
        End Sub

        ''' <summary>
        ''' The order here sets the ItemArray positions: ID, StoreID, BatchNumber, Time, CashierID,
        ''' Amount, Comment, Recipient, DBTimeStamp, ReasonCodeID. Only DBTimeStamp allows DBNull,
        ''' so every other column must hold a value before a row can be added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBatchNumber)
            Me.m_dcTime = New DataColumn("Time", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcTime.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTime)
            Me.m_dcCashierID = New DataColumn("CashierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashierID)
            Me.m_dcAmount = New DataColumn("Amount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcAmount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAmount)
            Me.m_dcComment = New DataColumn("Comment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcComment)
            Me.m_dcRecipient = New DataColumn("Recipient", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRecipient.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRecipient)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcReasonCodeID = New DataColumn("ReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcReasonCodeID)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row with this table's columns. The caller sets the non-nullable
        ''' values and then passes the row to AddDropPayoutRow(row).
        ''' </summary>
        Public Function NewDropPayoutRow() As clsDrDropPayout
            Return CType(Me.NewRow, clsDrDropPayout)
        End Function

        ''' <summary>
        ''' The base class calls this whenever it makes a row, which is why each row here is a
        ''' clsDrDropPayout and the casts in this file hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrDropPayout(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type to use, for example when it allocates row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDropPayout)
        End Function

        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers are notified before typed
        ''' ones. Checking the event's hidden backing field avoids building event arguments when no
        ''' one listens.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DropPayoutRowChangedEvent) Is Nothing) Then
                RaiseEvent DropPayoutRowChanged(Me, New clsDtDropPayoutRowChangeEventArgs(CType(e.Row, clsDrDropPayout), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern for the notification raised before a row change is applied.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DropPayoutRowChangingEvent) Is Nothing) Then
                RaiseEvent DropPayoutRowChanging(Me, New clsDtDropPayoutRowChangeEventArgs(CType(e.Row, clsDrDropPayout), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern after a row is deleted; the row is passed as-is, even though its values are
        ''' no longer readable through the current version.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DropPayoutRowDeletedEvent) Is Nothing) Then
                RaiseEvent DropPayoutRowDeleted(Me, New clsDtDropPayoutRowChangeEventArgs(CType(e.Row, clsDrDropPayout), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern before a row is deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DropPayoutRowDeletingEvent) Is Nothing) Then
                RaiseEvent DropPayoutRowDeleting(Me, New clsDtDropPayoutRowChangeEventArgs(CType(e.Row, clsDrDropPayout), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes the row and detaches it at once. Unlike row.Delete, it leaves no
        ''' deleted row behind to be sent on as a pending change.
        ''' </summary>
        Public Sub RemoveDropPayoutRow(ByVal row As clsDrDropPayout)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by the four typed row events.
        ''' </summary>
        Public Delegate Sub DropPayoutRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtDropPayoutRowChangeEventArgs)
    End Class

    ''' <summary>
    ''' Typed row. Each property indexes the row by the owning table's cached DataColumn and casts
    ''' the stored object, so reads use the current version of the row.
    ''' </summary>
    Friend Class clsDrDropPayout
        Inherits DataRow

        ''' <summary>
        ''' The owning table is captured once here; the cast in the constructor fails if the builder
        ''' belongs to a table of another type.
        ''' </summary>
        Private m_dtDropPayout As clsDtDropPayout

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtDropPayout = CType(Me.Table, clsDtDropPayout)
        End Sub

        ''' <summary>
        ''' Reading a DBNull value, for example on a fresh row that was never set, throws
        ''' InvalidCastException here, because only DBTimeStamp wraps that case. Reading a deleted
        ''' row throws DeletedRowInaccessibleException.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtDropPayout.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDropPayout.IDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtDropPayout.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDropPayout.StoreIDColumn) = value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtDropPayout.BatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDropPayout.BatchNumberColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The stored value is a DateTime, matching the column type set in InitClass.
        ''' </summary>
        Public Property Time() As Date
            Get
                Return CType(Me(Me.m_dtDropPayout.TimeColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtDropPayout.TimeColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtDropPayout.CashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDropPayout.CashierIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The value is stored as Decimal, so amounts keep their exact decimal digits.
        ''' </summary>
        Public Property Amount() As Decimal
            Get
                Return CType(Me(Me.m_dtDropPayout.AmountColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtDropPayout.AmountColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Comment and Recipient cannot be DBNull in a committed row; casting DBNull to String here
        ''' throws InvalidCastException.
        ''' </summary>
        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtDropPayout.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDropPayout.CommentColumn) = value
            End Set
        End Property

        Public Property Recipient() As String
            Get
                Return CType(Me(Me.m_dtDropPayout.RecipientColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDropPayout.RecipientColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DBTimeStamp is the only nullable column. The getter turns the InvalidCastException from
        ''' a DBNull value into a StrongTypingException, so callers should test IsDBTimeStampNull
        ''' first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtDropPayout.DBTimeStampColumn), Byte())
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", ex)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtDropPayout.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Tests the current version of the row.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtDropPayout.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull, which this column accepts because its AllowDBNull is True.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtDropPayout.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property ReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtDropPayout.ReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDropPayout.ReasonCodeIDColumn) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction (for example Add, Change or Delete) taken from
    ''' the base event arguments.
    ''' </summary>
    Friend Class clsDtDropPayoutRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrDropPayout
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrDropPayout, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrDropPayout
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
''' DataSet holding a single "DropPayout" table. Its dtDropPayout field must be brought back in step
''' with Tables through InitVars after any operation that replaces the table.
''' </summary>
Friend Class clsDsDropPayout
    Inherits DataSet

    Private dtDropPayout As clsDbDropPayout.clsDtDropPayout

    ''' <summary>
    ''' IncludeSchema, the default, means serialization writes the full schema along with the data.
    ''' Deserialization then rebuilds the typed table in the IncludeSchema branch below.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' The Tables and Relations handlers are attached after InitClass, so adding the first table
    ''' does not trigger SchemaChanged.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        BeginInit()
        InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub

    ''' <summary>
    ''' When the data is binary-serialized, the base constructor has already restored the tables,
    ''' and the table's own serialization constructor has bound its columns. So InitVars(False)
    ''' rebinds only the DataSet's table field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (IsBinarySerialized(info, context) = True) Then
            InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema text stored under "XmlSchema" drives both XML-based paths below.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' The schema is parsed into a plain DataSet, and its "DropPayout" table is wrapped in a
        ' typed table that copies only its settings. DataSet-level properties are then copied,
        ' Merge with MissingSchemaAction.Add brings in the columns, and InitVars binds the fields.
        ' If the schema has no such table, none is added and dtDropPayout ends up Nothing.
        If (DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("DropPayout")) Is Nothing) Then
                Tables.Add(New clsDbDropPayout.clsDtDropPayout(ds.Tables("DropPayout")))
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
            ' In the other mode the schema is applied straight to this DataSet.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized row data; this must come after the schema is in place so the rows
        ' have columns to fill.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Nothing when deserialization or XML reading produced no table named "DropPayout".
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property DropPayout() As clsDbDropPayout.clsDtDropPayout
        Get
            Return Me.dtDropPayout
        End Get
    End Property

    ''' <summary>
    ''' The mode is kept in a field so it can be set in the designer and copied by Clone.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible), System.ComponentModel.BrowsableAttribute(True)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to attach the designer attribute; it returns the base collection unchanged.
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

    ''' <summary>
    ''' Base-class hook that rebuilds the default settings and the typed table through InitClass.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClass()
        EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema. InitVars then points the clone's table field and column
    ''' fields at the clone's own objects. The mode is copied separately because it lives in this
    ''' class's field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsDropPayout = CType(MyBase.Clone, clsDsDropPayout)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing tables and relations as properties, since
    ''' InitClass recreates them.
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
    ''' In IncludeSchema mode, Reset discards the current contents first. Schema and data are then
    ''' read into a plain DataSet and the typed table is rebuilt as in the deserialization
    ''' constructor. Otherwise the XML is read into the existing typed table and the fields are
    ''' rebound.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("DropPayout")) Is Nothing) Then
                Tables.Add(New clsDbDropPayout.clsDtDropPayout(ds.Tables("DropPayout")))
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
    ''' Writes the schema to a memory stream and parses it back into an XmlSchema object. Setting
    ''' Position back to 0 is required, or the read would start at the end of the stream.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' This overload also rebinds the table's column fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False rebinds only the DataSet's field, for cases where the table's columns are
    ''' already bound. A missing "DropPayout" table gives Nothing, and a table of another type makes
    ''' the cast throw InvalidCastException.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtDropPayout = CType(Me.Tables("DropPayout"), clsDbDropPayout.clsDtDropPayout)
        If (initTable = True) Then
            If (Not (Me.dtDropPayout) Is Nothing) Then
                Me.dtDropPayout.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Default state: fixed name and namespace, constraints on, and one empty typed table.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "DropPayout"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DropPayout.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtDropPayout = New clsDbDropPayout.clsDtDropPayout()
        Tables.Add(Me.dtDropPayout)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeDropPayout() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals trigger InitVars, which sets the field to Nothing once the table is gone;
    ''' adding a table does not update the field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a complex type whose sequence holds an xs:any in this set's namespace, and makes sure
    ''' the set's schema is present in xs. The schema is compared byte for byte with each schema
    ''' already registered under the same target namespace. If one matches, the type is returned
    ''' without adding anything; otherwise dsSchema is added.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsDropPayout = New clsDsDropPayout()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema
                schema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator
                schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' Clears the bytes of the previous candidate so the reused stream holds only
                    ' the current schema.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Streams of different lengths cannot match, so only equal lengths are
                    ' compared byte by byte.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        ' Moves both streams forward together and stops at the first differing
                        ' byte or at the end of s1. For two 1200-byte schemas that differ at byte
                        ' 40, the loop stops with Position 40, which is less than 1200, and the
                        ' next candidate is tried.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                        Loop
                        ' Reaching the end of s1 with equal lengths means every byte matched.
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
        ' Reached when no registered schema matched, or when the namespace had none yet.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub DropPayoutRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbDropPayout.clsDtDropPayoutRowChangeEventArgs)
End Class
