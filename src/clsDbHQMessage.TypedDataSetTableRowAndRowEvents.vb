' Defines a strongly typed ADO.NET table, row and event-argument type for message records, and a
' DataSet that holds one such table. The table builds eleven columns and caches them in fields,
' and the row's typed properties read and write through those fields. The table also re-raises the
' base row events as typed events that carry the row and the action. The dataset creates or
' recovers its HQMessage table on construction, cloning, and binary or XML deserialization, then
' calls InitVars each time so the cached table and column fields point at the live objects.
' Removing a table or relation also triggers that re-binding.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbHQMessage

#Region "          Classes                "

  'Datatable
  '----------
  Partial Friend Class clsDtHQMessage
    Inherits TypedTableBase(Of clsDrHQMessage)

    ''' <summary>
    ''' These cached column fields are filled by InitClass, which creates the columns, or by
    ''' InitVars, which finds existing ones by name. Typed row properties read through them, so they
    ''' must point at this table's own columns.
    ''' </summary>
    Private m_dcID As DataColumn
    Private m_dcStatus As DataColumn
    Private m_dcTitle As DataColumn
    Private m_dcMessage As DataColumn
    Public ReadOnly Property MessageColumn() As DataColumn
      Get
        Return Me.m_dcMessage
      End Get
    End Property
    Private m_dcStyle As DataColumn
    Public ReadOnly Property StyleColumn() As DataColumn
      Get
        Return Me.m_dcStyle
      End Get
    End Property
    Private m_dcFromStoreID As DataColumn
    Public ReadOnly Property FromStoreIDColumn() As DataColumn
      Get
        Return Me.m_dcFromStoreID
      End Get
    End Property
    Private m_dcToStoreID As DataColumn
    Public ReadOnly Property ToStoreIDColumn() As DataColumn
      Get
        Return Me.m_dcToStoreID
      End Get
    End Property
    Private m_dcAttachmentID As DataColumn
    Public ReadOnly Property AttachmentIDColumn() As DataColumn
      Get
        Return Me.m_dcAttachmentID
      End Get
    End Property
    Private m_dcDateSent As DataColumn
    Public ReadOnly Property DateSentColumn() As DataColumn
      Get
        Return Me.m_dcDateSent
      End Get
    End Property
    Private m_dcDateReceived As DataColumn
    Public ReadOnly Property DateReceivedColumn() As DataColumn
      Get
        Return Me.m_dcDateReceived
      End Get
    End Property
    Private m_dcDBTimeStamp As DataColumn
    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return Me.m_dcDBTimeStamp
      End Get
    End Property

    ''' <summary>
    ''' Returns the number of rows in the collection. This includes rows in Deleted state that are
    ''' still held until AcceptChanges.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' Casts the base row at the given position. An index outside 0 to Count-1 throws from the
    ''' underlying collection.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrHQMessage
      Get
        Return CType(Me.Rows(index), clsDrHQMessage)
      End Get
    End Property

    'Events
    '------
    Public Event HQMessageRowChanging As HQMessageRowChangeEventHandler

    ''' <summary>
    ''' The typed events fire from the OnRow overrides below, after the base class has raised its
    ''' own untyped events.
    ''' </summary>
    Public Event HQMessageRowChanged As HQMessageRowChangeEventHandler

    Public Event HQMessageRowDeleting As HQMessageRowChangeEventHandler

    Public Event HQMessageRowDeleted As HQMessageRowChangeEventHandler

    'Delegates
    '---------
    Public Delegate Sub HQMessageRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtHQMessageRowChangeEventArgs)

    'Methods
    '-------
    Public Sub AddHQMessageRow(ByVal row As clsDrHQMessage)            'Custom Function Add Row Signature
      ' The row must come from this table's NewRow or NewHQMessageRow. Adding a row that already
      ' belongs to a table throws.
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Values go into ItemArray by position, so their order must match the column order in
    ''' InitClass. DBTimeStamp, the eleventh column, gets nothing from this array and keeps its
    ''' default. A value the column type cannot take makes the assignment throw.
    ''' </summary>
    Public Function AddHQMessageRow(ByVal ID As Integer, ByVal Status As Short, ByVal Title As String, ByVal Message As String, ByVal Style As Short, ByVal FromStoreID As Integer, ByVal ToStoreID As Integer, ByVal AttachmentID As Integer, ByVal DateSent As Date, ByVal DateReceived As Date) As clsDrHQMessage   'Custom Function Add Row Signature
      Dim rowclsDrHQMessage As clsDrHQMessage = CType(Me.NewRow, clsDrHQMessage)
      Dim columnValuesArray() As Object = New Object() {ID, Status, Title, Message, Style, FromStoreID, ToStoreID, AttachmentID, DateSent, DateReceived}
      rowclsDrHQMessage.ItemArray = columnValuesArray
      Me.Rows.Add(rowclsDrHQMessage)
      Return rowclsDrHQMessage
    End Function

    ''' <summary>
    ''' The base clone builds a new instance through CreateInstance and copies the schema. InitVars
    ''' then re-binds the clone's cached column fields to the clone's own columns by name.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim cln As clsDtHQMessage = CType(MyBase.Clone, clsDtHQMessage)
      cln.InitVars()
      Return cln
    End Function

    ''' <summary>
    ''' Lets base routines such as Clone produce this typed table rather than a plain DataTable.
    ''' </summary>
    Protected Overrides Function CreateInstance() As DataTable
      Return New clsDtHQMessage
    End Function

    ''' <summary>
    ''' Looks up each column by name. A name that is not in Columns leaves its field Nothing, and
    ''' the typed accessors that use that field then fail.
    ''' </summary>
    Friend Sub InitVars()
      Me.m_dcID = Me.Columns("ID")
      Me.m_dcStatus = Me.Columns("Status")
      Me.m_dcTitle = Me.Columns("Title")
      Me.m_dcMessage = Me.Columns("Message")
      Me.m_dcStyle = Me.Columns("Style")
      Me.m_dcFromStoreID = Me.Columns("FromStoreID")
      Me.m_dcToStoreID = Me.Columns("ToStoreID")
      Me.m_dcAttachmentID = Me.Columns("AttachmentID")
      Me.m_dcDateSent = Me.Columns("DateSent")
      Me.m_dcDateReceived = Me.Columns("DateReceived")
      Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
    End Sub

    ''' <summary>
    ''' Builds the schema in a fixed order, which AddHQMessageRow's value array depends on. The
    ''' first eight columns reject DBNull. DateSent, DateReceived and DBTimeStamp accept it, which
    ''' is why only those three have IsNull and SetNull helpers on the row.
    ''' </summary>
    Private Sub InitClass()
      Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcID.AllowDBNull = False
      Me.Columns.Add(Me.m_dcID)
      Me.m_dcStatus = New DataColumn("Status", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
      Me.m_dcStatus.AllowDBNull = False
      Me.Columns.Add(Me.m_dcStatus)
      Me.m_dcTitle = New DataColumn("Title", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcTitle.AllowDBNull = False
      Me.Columns.Add(Me.m_dcTitle)
      Me.m_dcMessage = New DataColumn("Message", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcMessage.AllowDBNull = False
      Me.Columns.Add(Me.m_dcMessage)
      Me.m_dcStyle = New DataColumn("Style", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
      Me.m_dcStyle.AllowDBNull = False
      Me.Columns.Add(Me.m_dcStyle)
      Me.m_dcFromStoreID = New DataColumn("FromStoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcFromStoreID.AllowDBNull = False
      Me.Columns.Add(Me.m_dcFromStoreID)
      Me.m_dcToStoreID = New DataColumn("ToStoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcToStoreID.AllowDBNull = False
      Me.Columns.Add(Me.m_dcToStoreID)
      Me.m_dcAttachmentID = New DataColumn("AttachmentID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcAttachmentID.AllowDBNull = False
      Me.Columns.Add(Me.m_dcAttachmentID)
      Me.m_dcDateSent = New DataColumn("DateSent", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      Me.m_dcDateSent.AllowDBNull = True
      Me.Columns.Add(Me.m_dcDateSent)
      Me.m_dcDateReceived = New DataColumn("DateReceived", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      Me.m_dcDateReceived.AllowDBNull = True
      Me.Columns.Add(Me.m_dcDateReceived)
      Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
      Me.m_dcDBTimeStamp.AllowDBNull = True
      Me.Columns.Add(Me.m_dcDBTimeStamp)
    End Sub

    ''' <summary>
    ''' The cast holds because NewRowFromBuilder creates clsDrHQMessage rows. The row stays detached
    ''' until it is passed to AddHQMessageRow.
    ''' </summary>
    Public Function NewHQMessageRow() As clsDrHQMessage            ' New row signature
      Return CType(Me.NewRow, clsDrHQMessage)
    End Function

    ''' <summary>
    ''' The base class calls this to build each new row, so rows of this table are clsDrHQMessage
    ''' and the casts elsewhere succeed.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New clsDrHQMessage(builder)
    End Function

    ''' <summary>
    ''' Tells the base class which row type this table uses.
    ''' </summary>
    Protected Overrides Function GetRowType() As Type
      Return GetType(clsDrHQMessage)
    End Function

    ''' <summary>
    ''' Base handlers run first, then the typed event is raised with the same row and action.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      RaiseEvent HQMessageRowChanged(Me, New clsDtHQMessageRowChangeEventArgs(CType(e.Row, clsDrHQMessage), e.Action))
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      RaiseEvent HQMessageRowChanging(Me, New clsDtHQMessageRowChangeEventArgs(CType(e.Row, clsDrHQMessage), e.Action))
    End Sub

    ''' <summary>
    ''' After deletion, an Added row becomes detached. A row that was unchanged or modified is left
    ''' in Deleted state, and reading its current values throws.
    ''' </summary>
    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      RaiseEvent HQMessageRowDeleted(Me, New clsDtHQMessageRowChangeEventArgs(CType(e.Row, clsDrHQMessage), e.Action))
    End Sub

    ''' <summary>
    ''' Raised before the row is marked deleted, so handlers can still read its current values.
    ''' </summary>
    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      RaiseEvent HQMessageRowDeleting(Me, New clsDtHQMessageRowChangeEventArgs(CType(e.Row, clsDrHQMessage), e.Action))
    End Sub

    ''' <summary>
    ''' Removes the row outright rather than marking it deleted, so no pending deletion remains for
    ''' AcceptChanges or an adapter to act on.
    ''' </summary>
    Public Sub RemoveHQMessageRow(ByVal row As clsDrHQMessage)
      Me.Rows.Remove(row)
    End Sub

  End Class
  ''' <summary>
  ''' Each typed property reads or writes this row's cell through the column cached on the owning
  ''' table, then casts to the column's type.
  ''' </summary>
  Friend Class clsDrHQMessage
    Inherits DataRow

    ''' <summary>
    ''' Set once from the builder's table, so the row always reads columns through the table that
    ''' created it.
    ''' </summary>
    Private m_dtHQMessage As clsDtHQMessage

    Friend Sub New(ByVal rb As DataRowBuilder)
      MyBase.New(rb)
      Me.m_dtHQMessage = CType(Me.Table, clsDtHQMessage)
    End Sub

    ''' <summary>
    ''' Columns ID through AttachmentID are non-nullable, so their getters convert without a DBNull
    ''' check. On a fresh row whose cells are still DBNull, the conversion throws.
    ''' </summary>
    Public Property ID() As Integer
      Get
        Return CInt(Me(Me.m_dtHQMessage.IDColumn))
      End Get
      Set(ByVal Value As Integer)
        Me(Me.m_dtHQMessage.IDColumn) = Value
      End Set
    End Property

    Public Property Status() As Short
      Get
        Return CShort(Me(Me.m_dtHQMessage.StatusColumn))
      End Get
      Set(ByVal Value As Short)
        Me(Me.m_dtHQMessage.StatusColumn) = Value
      End Set
    End Property

    Public Property Title() As String
      Get
        Return CStr(Me(Me.m_dtHQMessage.TitleColumn))
      End Get
      Set(ByVal Value As String)
        Me(Me.m_dtHQMessage.TitleColumn) = Value
      End Set
    End Property

    Public Property Message() As String
      Get
        Return CStr(Me(Me.m_dtHQMessage.MessageColumn))
      End Get
      Set(ByVal Value As String)
        Me(Me.m_dtHQMessage.MessageColumn) = Value
      End Set
    End Property

    Public Property Style() As Short
      Get
        Return CShort(Me(Me.m_dtHQMessage.StyleColumn))
      End Get
      Set(ByVal Value As Short)
        Me(Me.m_dtHQMessage.StyleColumn) = Value
      End Set
    End Property

    Public Property FromStoreID() As Integer
      Get
        Return CInt(Me(Me.m_dtHQMessage.FromStoreIDColumn))
      End Get
      Set(ByVal Value As Integer)
        Me(Me.m_dtHQMessage.FromStoreIDColumn) = Value
      End Set
    End Property

    Public Property ToStoreID() As Integer
      Get
        Return CInt(Me(Me.m_dtHQMessage.ToStoreIDColumn))
      End Get
      Set(ByVal Value As Integer)
        Me(Me.m_dtHQMessage.ToStoreIDColumn) = Value
      End Set
    End Property

    Public Property AttachmentID() As Integer
      Get
        Return CInt(Me(Me.m_dtHQMessage.AttachmentIDColumn))
      End Get
      Set(ByVal Value As Integer)
        Me(Me.m_dtHQMessage.AttachmentIDColumn) = Value
      End Set
    End Property

    ''' <summary>
    ''' Reading a DBNull cell makes CDate throw InvalidCastException. That is rethrown as
    ''' StrongTypingException with the original as its inner exception. Call IsDateSentNull first
    ''' when the value may be absent.
    ''' </summary>
    Public Property DateSent() As Date
      Get
        Try
          Return CDate(Me(Me.m_dtHQMessage.DateSentColumn))
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'DateSent' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal Value As Date)
        Me(Me.m_dtHQMessage.DateSentColumn) = Value
      End Set
    End Property

    Public Function IsDateSentNull() As Boolean
      Return Me.IsNull(Me.m_dtHQMessage.DateSentColumn)
    End Function

    ''' <summary>
    ''' Writes DBNull, because the Date setter cannot express an absent value.
    ''' </summary>
    Public Sub SetDateSentNull()
      Me(Me.m_dtHQMessage.DateSentColumn) = Convert.DBNull
    End Sub

    Public Property DateReceived() As Date
      Get
        Try
          Return CDate(Me(Me.m_dtHQMessage.DateReceivedColumn))
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'DateReceived' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal Value As Date)
        Me(Me.m_dtHQMessage.DateReceivedColumn) = Value
      End Set
    End Property

    Public Function IsDateReceivedNull() As Boolean
      Return Me.IsNull(Me.m_dtHQMessage.DateReceivedColumn)
    End Function

    Public Sub SetDateReceivedNull()
      Me(Me.m_dtHQMessage.DateReceivedColumn) = Convert.DBNull
    End Sub

    ''' <summary>
    ''' The same DBNull rule as DateSent applies: call IsDBTimeStampNull before reading when the
    ''' cell may be empty.
    ''' </summary>
    Public Property DBTimeStamp() As Byte()
      Get
        Try
          Return CType(Me(Me.m_dtHQMessage.DBTimeStampColumn), Byte())
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal Value As Byte())
        Me(Me.m_dtHQMessage.DBTimeStampColumn) = Value
      End Set
    End Property

    Public Function IsDBTimeStampNull() As Boolean
      Return Me.IsNull(Me.m_dtHQMessage.DBTimeStampColumn)
    End Function

    Public Sub SetDBTimeStampNull()
      Me(Me.m_dtHQMessage.DBTimeStampColumn) = Convert.DBNull
    End Sub

  End Class
  ''' <summary>
  ''' Pairs a row with an action for the typed events. Both values are fixed by the constructor and
  ''' exposed read-only.
  ''' </summary>
  Friend Class clsDtHQMessageRowChangeEventArgs
    Inherits EventArgs

    Private eventRow As clsDrHQMessage
    Private eventAction As DataRowAction

    Public Sub New(ByVal row As clsDrHQMessage, ByVal action As DataRowAction)
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    Public ReadOnly Property Row() As clsDrHQMessage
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

#End Region   'Classes

End Class
Friend Class clsDsHQMessage
  Inherits DataSet

#Region "          Data Set Members       "

  ''' <summary>
  ''' Cached reference to the HQMessage table. InitVars refreshes it after any step that can replace
  ''' or remove the table.
  ''' </summary>
  Private dtHQMessage As clsDbHQMessage.clsDtHQMessage
  ''' <summary>
  ''' Backs the overridden SchemaSerializationMode. It starts as IncludeSchema, and InitClass sets
  ''' the same value.
  ''' </summary>
  Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
  'Delegates
  '---------
  Public Delegate Sub HQMessageRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbHQMessage.clsDtHQMessageRowChangeEventArgs)

#End Region 'Data Set Members

#Region "          DataSet Constructor    "

  ''' <summary>
  ''' BeginInit and EndInit bracket the schema building. The collection handlers are attached only
  ''' after InitClass has added the table.
  ''' </summary>
  <DebuggerStepThrough()> _
  Public Sub New()
    MyBase.New()
    Me.BeginInit()
    Me.InitClass()
    Dim schemaChangedDelegate As CollectionChangeEventHandler = AddressOf SchemaChanged
    AddHandler Me.Tables.CollectionChanged, schemaChangedDelegate
    AddHandler Me.Relations.CollectionChanged, schemaChangedDelegate
    Me.EndInit()
  End Sub

  ''' <summary>
  ''' Binary payloads already carry the typed table, so only the cached field is re-bound, without
  ''' re-running the table's InitVars. Otherwise the schema is read from the XmlSchema entry. With
  ''' IncludeSchema, that schema is loaded into a plain DataSet, and its HQMessage table is wrapped
  ''' in the typed table before merging.
  ''' </summary>
  <DebuggerStepThrough()> _
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    ' Passing False stops the base from building the schema itself, because each branch below does
    ' that.
    MyBase.New(info, context, False)
    If Me.IsBinarySerialized(info, context) Then
      Me.InitVars(False)
      Dim schemaChangedDelegate As CollectionChangeEventHandler = AddressOf SchemaChanged
      AddHandler Me.Tables.CollectionChanged, schemaChangedDelegate
      AddHandler Me.Relations.CollectionChanged, schemaChangedDelegate
    Else
      Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
      If Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema Then
        Dim ds As New DataSet()
        ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        If Not (ds.Tables("HQMessage") Is Nothing) Then
          MyBase.Tables.Add(New clsDbHQMessage.clsDtHQMessage(ds.Tables("HQMessage")))
        End If
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        ' Merges with MissingSchemaAction.Add, so any other tables or columns in the payload
        ' schema are added as well.
        Me.Merge(ds, False, Data.MissingSchemaAction.Add)
        Me.InitVars()
      Else
        Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
      End If
      ' Loads the row data only after the schema and the typed table exist.
      Me.GetSerializationData(info, context)
      Dim schemaChangedDelegate As CollectionChangeEventHandler = AddressOf SchemaChanged
      AddHandler Me.Tables.CollectionChanged, schemaChangedDelegate
      AddHandler Me.Relations.CollectionChanged, schemaChangedDelegate
    End If
  End Sub

#End Region 'DataSet Constructor

#Region "          TABLES Properties      "

  ''' <summary>
  ''' Returns the cached field, which is Nothing after the HQMessage table has been removed from
  ''' Tables.
  ''' </summary>
  <BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property HQMessage() As clsDbHQMessage.clsDtHQMessage
    Get
      Return Me.dtHQMessage
    End Get
  End Property

#End Region 'Tables Properties

#Region "          General Properties     "

  ''' <summary>
  ''' The value lives in this class's field, which is why Clone copies it explicitly.
  ''' </summary>
  <BrowsableAttribute(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)> _
  Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
    Get
      Return Me._schemaSerializationMode
    End Get
    Set(ByVal Value As SchemaSerializationMode)
      Me._schemaSerializationMode = value
    End Set
  End Property
  ''' <summary>
  ''' Shadowed to hide the collection from designer serialization. It returns the same base
  ''' collection.
  ''' </summary>
  <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Tables() As DataTableCollection
    Get
      Return MyBase.Tables
    End Get
  End Property

  <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Relations() As DataRelationCollection
    Get
      Return MyBase.Relations
    End Get
  End Property

#End Region ' General Properties

#Region "          General Methods        "

  ''' <summary>
  ''' Called by the base class to rebuild the typed schema. It runs the same InitClass as the
  ''' constructor.
  ''' </summary>
  <DebuggerStepThrough()> _
  Protected Overrides Sub InitializeDerivedDataSet()
    Me.BeginInit()
    Me.InitClass()
    Me.EndInit()
  End Sub

  ''' <summary>
  ''' InitVars re-binds the clone's table field. SchemaSerializationMode is copied so the clone
  ''' keeps a mode that differs from the IncludeSchema default.
  ''' </summary>
  <DebuggerStepThrough()> _
  Public Overrides Function Clone() As DataSet
    Dim cln As clsDsHQMessage = CType(MyBase.Clone, clsDsHQMessage)
    cln.InitVars()
    cln.SchemaSerializationMode = Me.SchemaSerializationMode
    Return cln
  End Function

#End Region ' General Methods

#Region "          Shouldserialize        "

  ''' <summary>
  ''' Returning False keeps the designer from writing the table and relation collections, which
  ''' InitClass rebuilds.
  ''' </summary>
  <DebuggerStepThrough()> _
  Protected Overrides Function ShouldSerializeTables() As Boolean
    Return False
  End Function

  <DebuggerStepThrough()> _
  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return False
  End Function

#End Region '  Shouldserialize

#Region "          Internal              "

  ''' <summary>
  ''' With IncludeSchema, the dataset is reset and rebuilt from a plain DataSet read from the XML,
  ''' with its HQMessage table wrapped as the typed table, as in the serialization constructor.
  ''' Otherwise the XML is read straight into this instance. Both paths end with InitVars, so the
  ''' cached table and columns match what was read.
  ''' </summary>
  <DebuggerStepThrough()> _
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
    If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
      Me.Reset()
      Dim ds As New DataSet()
      ds.ReadXml(reader)
      If Not (ds.Tables("HQMessage") Is Nothing) Then
        MyBase.Tables.Add(New clsDbHQMessage.clsDtHQMessage(ds.Tables("HQMessage")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      Me.Merge(ds, False, Data.MissingSchemaAction.Add)
      Me.InitVars()
    Else
      Me.ReadXml(reader)
      Me.InitVars()
    End If
  End Sub

  <DebuggerStepThrough()> _
  Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
    ' Writes the current schema to memory and parses it back into an XmlSchema object.
    Dim stream As New System.IO.MemoryStream()
    Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
    ' Rewinds the stream so the reader starts at the written schema rather than at the end.
    stream.Position = 0
    Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
  End Function

  ''' <summary>
  ''' Re-binds the table field and also the table's own column fields.
  ''' </summary>
  <DebuggerStepThrough()> _
  Friend Sub InitVars()
    Me.InitVars(True)
  End Sub

  ''' <summary>
  ''' Passing False refreshes only the table field, as in the binary deserialization path. If there
  ''' is no HQMessage table, the field is left Nothing and column binding is skipped.
  ''' </summary>
  <DebuggerStepThrough()> _
  Friend Sub InitVars(ByVal initTable As Boolean)
    Me.dtHQMessage = CType(MyBase.Tables("HQMessage"), clsDbHQMessage.clsDtHQMessage)
    If (initTable) Then
      If Not (Me.dtHQMessage Is Nothing) Then
        Me.dtHQMessage.InitVars()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Sets the dataset's name, namespace and constraint enforcement, then creates and adds the
  ''' HQMessage table.
  ''' </summary>
  <DebuggerStepThrough()> _
  Private Sub InitClass()
    Me.DataSetName = "HQMessage"
    Me.Prefix = ""
    Me.Namespace = "http://tempuri.org/HQMessage.xsd"
    Me.EnforceConstraints = True
    Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    Me.dtHQMessage = New clsDbHQMessage.clsDtHQMessage()
    MyBase.Tables.Add(Me.dtHQMessage)
  End Sub

  <DebuggerStepThrough()> _
  Private Function ShouldSerializeHQMessage() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Only removals re-run InitVars. Removing the HQMessage table therefore resets the cached field
  ''' to Nothing, while additions leave it unchanged.
  ''' </summary>
  <DebuggerStepThrough()> _
  Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
    If e.Action = CollectionChangeAction.Remove Then
      Me.InitVars()
    End If
  End Sub

  ''' <summary>
  ''' Describes this dataset to an XmlSchemaSet as a complex type whose sequence holds an xs:any in
  ''' the dataset's namespace. The dataset's schema is added to the set unless a schema with the
  ''' same target namespace passes the byte comparison below. In that case the set is left as it is.
  ''' </summary>
  <DebuggerStepThrough()> _
  Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
    Dim ds As New clsDsHQMessage()
    Dim type As New System.Xml.Schema.XmlSchemaComplexType()
    Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
    Dim any As New System.Xml.Schema.XmlSchemaAny()
    any.Namespace = ds.Namespace
    sequence.Items.Add(any)
    type.Particle = sequence
    Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
    If xs.Contains(dsSchema.TargetNamespace) Then
      Dim s1 As New System.IO.MemoryStream()
      Dim s2 As New System.IO.MemoryStream()
      Try
        Dim schema As System.Xml.Schema.XmlSchema = Nothing
        dsSchema.Write(s1)
        Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
        Do While schemas.MoveNext
          schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
          ' Clears the buffer, which is reused for each candidate schema.
          s2.SetLength(0)
          schema.Write(s2)
          ' Lengths are compared first. For example, a 900-byte candidate against an 880-byte own
          ' schema is skipped without reading either stream.
          If (s1.Length = s2.Length) Then
            s1.Position = 0
            s2.Position = 0

            ' Reads both streams in step while their bytes agree. Reaching the end of s1 counts as
            ' a match.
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
    ' Reached when no candidate matched or the namespace was absent from the set.
    xs.Add(dsSchema)
    Return type
  End Function

#End Region  'Internal

End Class
