' Defines a strongly typed data layer for a single "Register" table of per-register settings.
' clsDtRegister turns the base DataTable's row notifications into typed RegisterRow* events that
' carry a clsDrRegister. clsDrRegister exposes every column as a typed property, reading and
' writing through column objects taken from its owning table. clsDsRegister is the DataSet that
' owns that table: InitClass creates it, and InitVars rebinds the cached dtRegister field after
' deserialization, cloning, XML reads or table removal. Schema and rows are restored in a fixed
' order: first the schema, then the typed table, then the data.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbRegister


    Partial Friend Class clsDtRegister
        Inherits TypedTableBase(Of clsDrRegister)
#Region "Row Change and Delete Events"
        ''' <summary>
        ''' Handlers receive the row already cast to clsDrRegister together with the DataRowAction,
        ''' so subscribers need no casts of their own.
        ''' </summary>
        Public Event RegisterRowChanging As RegisterRowChangeEventHandler
        Public Event RegisterRowDeleting As RegisterRowChangeEventHandler
        Public Event RegisterRowDeleted As RegisterRowChangeEventHandler

#End Region


        ''' <summary>
        ''' Calls the base first, so the untyped RowChanging event fires before the typed
        ''' RegisterRowChanging. The cast assumes every row in this table is a clsDrRegister; any
        ''' other DataRow type would throw InvalidCastException here.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent RegisterRowChanging(Me, New clsDtRegisterRowChangeEventArgs(CType(e.Row, clsDrRegister), e.Action))
        End Sub

        ''' <summary>
        ''' Fires after the row is marked deleted. At this point the row's current values can no
        ''' longer be read through the typed getters, because the row has no current version.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent RegisterRowDeleted(Me, New clsDtRegisterRowChangeEventArgs(CType(e.Row, clsDrRegister), e.Action))
        End Sub

        ''' <summary>
        ''' Fires before deletion while the row's values are still readable. The base runs first, so
        ''' untyped RowDeleting listeners are notified ahead of typed ones.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent RegisterRowDeleting(Me, New clsDtRegisterRowChangeEventArgs(CType(e.Row, clsDrRegister), e.Action))
        End Sub

        ''' <summary>
        ''' DataRowCollection.Remove detaches the row outright, which is the same as Delete followed
        ''' by AcceptChanges. A data adapter will therefore never see it as a pending delete. Use
        ''' row.Delete() if the removal must be sent back to the database.
        ''' </summary>
        Public Sub RemoveRegisterRow(ByVal row As clsDrRegister)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by all three typed row events declared above.
        ''' </summary>
        Public Delegate Sub RegisterRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtRegisterRowChangeEventArgs)

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrRegister
        Inherits DataRow
        ''' <summary>
        ''' Cached owning table, used by every property to find its DataColumn. It is set only once,
        ''' in the constructor.
        ''' </summary>
        Private m_dtRegister As clsDtRegister

        ''' <summary>
        ''' Rows are built by the DataTable machinery through a DataRowBuilder rather than with New.
        ''' The cast of Me.Table fails with InvalidCastException if the builder belongs to a table
        ''' that is not a clsDtRegister.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtRegister = CType(Me.Table, clsDtRegister)
        End Sub

        ''' <summary>
        ''' Like most properties here, the getter casts the raw cell with CType. A DBNull cell
        ''' therefore throws InvalidCastException rather than returning Nothing or an empty string.
        ''' The setter goes through the DataRow indexer, so column type checks, constraints and
        ''' ColumnChanging events all apply.
        ''' </summary>
        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtRegister.DescriptionColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.DescriptionColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike DBTimeStamp, a DBNull cell here throws a plain InvalidCastException and there is
        ''' no IsNull helper. Make sure the column is filled before reading it.
        ''' </summary>
        Public Property PoleDisplayEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.PoleDisplayEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.PoleDisplayEnabledColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer key-like value stored as is. No lookup against another table is made here.
        ''' </summary>
        Public Property Receipt2ID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Receipt2IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Receipt2IDColumn) = value
            End Set
        End Property

        Public Property ScaleEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.ScaleEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.ScaleEnabledColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as Double. The unit is not fixed by this code, so keep it consistent with
        ''' whatever code reads it.
        ''' </summary>
        Public Property ScaleTimeout() As Double
            Get
                Return CType(Me(Me.m_dtRegister.ScaleTimeoutColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtRegister.ScaleTimeoutColumn) = value
            End Set
        End Property

        Public Property ScannerEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.ScannerEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.ScannerEnabledColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same get/set pattern as the other Integer columns. Assigning a value outside
        ''' BeginEdit/EndEdit is committed at once and reaches the table's row-change handling.
        ''' </summary>
        Public Property ZZBatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.ZZBatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.ZZBatchNumberColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Plain read/write property. Any uniqueness or key rule on this column comes from the
        ''' table's constraints, not from this accessor.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.IDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Typed as Short, so the setter only takes values from -32768 to 32767. Wider numbers must
        ''' be narrowed by the caller, and a checked conversion overflows before reaching the row.
        ''' </summary>
        Public Property Number() As Short
            Get
                Return CType(Me(Me.m_dtRegister.NumberColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtRegister.NumberColumn) = value
            End Set
        End Property

        Public Property CurrentBatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.CurrentBatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.CurrentBatchNumberColumn) = value
            End Set
        End Property

        Public Property Receipt1ID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Receipt1IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Receipt1IDColumn) = value
            End Set
        End Property

        Public Property PoleDisplayMessageID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.PoleDisplayMessageIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.PoleDisplayMessageIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' String column. A DBNull value throws on read as described for Description, while an
        ''' empty string reads back normally.
        ''' </summary>
        Public Property Printer1Name() As String
            Get
                Return CType(Me(Me.m_dtRegister.Printer1NameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.Printer1NameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as a plain Integer. The code here does not interpret any bits or codes it may
        ''' hold.
        ''' </summary>
        Public Property Printer1Options() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Printer1OptionsColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Printer1OptionsColumn) = value
            End Set
        End Property

        Public Property Printer2Name() As String
            Get
                Return CType(Me(Me.m_dtRegister.Printer2NameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.Printer2NameColumn) = value
            End Set
        End Property

        Public Property Printer2Options() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Printer2OptionsColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Printer2OptionsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Plain Integer accessor. Nothing in this row relates it to other columns.
        ''' </summary>
        Public Property ChannelID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.ChannelIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.ChannelIDColumn) = value
            End Set
        End Property

        Public Property NetDisplayEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.NetDisplayEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.NetDisplayEnabledColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The only column with null handling. The getter turns the InvalidCastException raised for
        ''' DBNull into a StrongTypingException, keeping the original as its inner exception. Check
        ''' IsDBTimeStampNull before reading.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtRegister.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtRegister.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Uses DataRow.IsNull on the column object, so it reports DBNull for the current version
        ''' without throwing.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtRegister.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull directly, because assigning Nothing through the Byte() setter would not
        ''' clear the cell in the same way.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtRegister.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer accessor with no range check. Any limits belong to the schema or to callers.
        ''' </summary>
        Public Property DefaultPriceLevel() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.DefaultPriceLevelColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.DefaultPriceLevelColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' String accessor. Read it only when the column is known to be non-null.
        ''' </summary>
        Public Property PoleDisplayName() As String
            Get
                Return CType(Me(Me.m_dtRegister.PoleDisplayNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.PoleDisplayNameColumn) = value
            End Set
        End Property

        Public Property ScaleName() As String
            Get
                Return CType(Me(Me.m_dtRegister.ScaleNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.ScaleNameColumn) = value
            End Set
        End Property

        Public Property ScannerName() As String
            Get
                Return CType(Me(Me.m_dtRegister.ScannerNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.ScannerNameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer accessor for the first printer's type value. It has the same DBNull behaviour as
        ''' the other non-nullable getters.
        ''' </summary>
        Public Property Printer1Type() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Printer1TypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Printer1TypeColumn) = value
            End Set
        End Property

        Public Property Printer2Type() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Printer2TypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Printer2TypeColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Each cash drawer has a name, enabled flag, wait-for-close flag and open timeout, stored
        ''' in separate columns. Drawer 2's properties mirror these ones.
        ''' </summary>
        Public Property CashDrawer1Name() As String
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer1NameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.CashDrawer1NameColumn) = value
            End Set
        End Property

        Public Property CashDrawer1Enabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer1EnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.CashDrawer1EnabledColumn) = value
            End Set
        End Property

        Public Property CashDrawer1WaitForClose() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer1WaitForCloseColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.CashDrawer1WaitForCloseColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer timeout. The unit is not defined in this code. Note that the scale and MICR
        ''' timeouts are Double while this one is Integer.
        ''' </summary>
        Public Property CashDrawer1OpenTimeout() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer1OpenTimeoutColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.CashDrawer1OpenTimeoutColumn) = value
            End Set
        End Property

        Public Property CashDrawer2Name() As String
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer2NameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.CashDrawer2NameColumn) = value
            End Set
        End Property

        Public Property CashDrawer2Enabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer2EnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.CashDrawer2EnabledColumn) = value
            End Set
        End Property

        Public Property CashDrawer2WaitForClose() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer2WaitForCloseColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.CashDrawer2WaitForCloseColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Mirrors CashDrawer1OpenTimeout, stored in its own column.
        ''' </summary>
        Public Property CashDrawer2OpenTimeout() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.CashDrawer2OpenTimeoutColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.CashDrawer2OpenTimeoutColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer accessor. No relation to another table is navigated from this row.
        ''' </summary>
        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.StoreIDColumn) = value
            End Set
        End Property

        Public Property MICRName() As String
            Get
                Return CType(Me(Me.m_dtRegister.MICRNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.MICRNameColumn) = value
            End Set
        End Property

        Public Property MICREnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.MICREnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.MICREnabledColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Double timeout, with the same typing as ScaleTimeout.
        ''' </summary>
        Public Property MICRTimeout() As Double
            Get
                Return CType(Me(Me.m_dtRegister.MICRTimeoutColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtRegister.MICRTimeoutColumn) = value
            End Set
        End Property

        Public Property MSRName() As String
            Get
                Return CType(Me(Me.m_dtRegister.MSRNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.MSRNameColumn) = value
            End Set
        End Property

        Public Property MSREnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.MSREnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.MSREnabledColumn) = value
            End Set
        End Property

        Public Property SignatureCaptureName() As String
            Get
                Return CType(Me(Me.m_dtRegister.SignatureCaptureNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.SignatureCaptureNameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Boolean accessor. A DBNull cell throws InvalidCastException on read.
        ''' </summary>
        Public Property SignatureCaptureEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.SignatureCaptureEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.SignatureCaptureEnabledColumn) = value
            End Set
        End Property

        Public Property SignatureCaptureFormName() As String
            Get
                Return CType(Me(Me.m_dtRegister.SignatureCaptureFormNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.SignatureCaptureFormNameColumn) = value
            End Set
        End Property

        Public Property TouchScreenEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.TouchScreenEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.TouchScreenEnabledColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer accessor. The value is stored as given.
        ''' </summary>
        Public Property KeyboardID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.KeyboardIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.KeyboardIDColumn) = value
            End Set
        End Property

        Public Property DefaultServiceID() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.DefaultServiceIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.DefaultServiceIDColumn) = value
            End Set
        End Property

        Public Property PINPadEnabled() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.PINPadEnabledColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.PINPadEnabledColumn) = value
            End Set
        End Property

        Public Property PINPadName() As String
            Get
                Return CType(Me(Me.m_dtRegister.PINPadNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.PINPadNameColumn) = value
            End Set
        End Property

        Public Property PINPadSystem() As String
            Get
                Return CType(Me(Me.m_dtRegister.PINPadSystemColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtRegister.PINPadSystemColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer accessor for the TransactionHost column. The values it may take are not defined
        ''' here.
        ''' </summary>
        Public Property TransactionHost() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.TransactionHostColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.TransactionHostColumn) = value
            End Set
        End Property

        Public Property RealTimeSigCap() As Boolean
            Get
                Return CType(Me(Me.m_dtRegister.RealTimeSigCapColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtRegister.RealTimeSigCapColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Gift-receipt options for printer 1, held separately from Printer1Options. Printer 2 has
        ''' its own pair.
        ''' </summary>
        Public Property Printer1GiftOptions() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Printer1GiftOptionsColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Printer1GiftOptionsColumn) = value
            End Set
        End Property

        Public Property Printer2GiftOptions() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.Printer2GiftOptionsColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.Printer2GiftOptionsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Last typed column accessor, with the same CType-based read and indexer-based write as
        ''' the others.
        ''' </summary>
        Public Property POSTaskpad() As Integer
            Get
                Return CType(Me(Me.m_dtRegister.POSTaskpadColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRegister.POSTaskpadColumn) = value
            End Set
        End Property

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtRegisterRowChangeEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Both fields are set only in the constructor and exposed read-only, so each event
        ''' argument is a fixed snapshot of one notification.
        ''' </summary>
        Private eventRow As clsDrRegister
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Built by clsDtRegister's overrides from the base event's row (after casting) and its
        ''' action.
        ''' </summary>
        Public Sub New(ByVal row As clsDrRegister, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrRegister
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
''' Typed DataSet holding the single Register table. The dtRegister field must always point at the
''' clsDtRegister instance currently in Tables. InitVars restores that link after any operation that
''' may replace or remove the table.
''' </summary>
Friend Class clsDsRegister
    Inherits DataSet

    ''' <summary>
    ''' Cache of Tables("Register"), read by the Register property. It becomes Nothing when the
    ''' table is absent.
    ''' </summary>
    Private dtRegister As clsDbRegister.clsDtRegister

    ''' <summary>
    ''' Defaults to IncludeSchema, so serialized payloads carry their schema unless a caller changes
    ''' it.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' BeginInit/EndInit wrap construction so that InitClass builds the schema as one
    ''' initialization. The collection handlers are attached after the table is added, and from then
    ''' on SchemaChanged resyncs the field whenever a table or relation is removed.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Deserialization constructor. Passing False tells the base not to build the schema itself, so
    ''' this constructor chooses how schema and data are restored.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As  _
             StreamingContext)
        MyBase.New(info, context, False)
        ' For binary payloads the base has already restored the tables. Only the field is rebound
        ' here, using InitVars(False), so the table's own InitVars is not called. The handlers are
        ' hooked and construction ends early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For XML payloads the schema travels as a string stored under the "XmlSchema" key.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema, the schema is loaded into a throwaway DataSet. Its Register table is
        ' wrapped in a new clsDtRegister through the constructor that takes a DataTable. The
        ' set-level properties are copied across, and the schema is then merged in.
        If (Me.DetermineSchemaSerializationMode(info, context) =  _
                    SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Register")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRegister.clsDtRegister(ds.Tables("Register")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is False and MissingSchemaAction.Add is used, so any tables or
            ' columns not already present are created here rather than dropped.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Otherwise the serialized schema is read straight into this DataSet. That mode is
            ' only reached when the payload excludes schema.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Rows are loaded only after the schema and typed table exist. Calling this earlier would
        ' leave the data with nowhere typed to go.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Hidden from property grids. The designer serializes the table's contents rather than the
    ''' reference.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Register() As clsDbRegister.clsDtRegister
        Get
            Return Me.dtRegister
        End Get
    End Property

    ''' <summary>
    ''' Overridden only so the mode is stored in this class's own field, which Clone copies and
    ''' InitClass sets.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base collections purely to hide them from designer serialization. The same
    ''' underlying collections are returned.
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
    ''' Rebuilds the typed schema through InitClass when the base DataSet asks a derived set to
    ''' initialize itself.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies structure without data and creates a clsDsRegister. The new instance's
    ''' field still needs InitVars to point at its own Register table, and the serialization mode is
    ''' copied by hand.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsRegister = CType(MyBase.Clone, clsDsRegister)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False stops the designer from serializing Tables and Relations, because InitClass
    ''' already recreates them.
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
    ''' XML read path used by DataSet's XML serialization support. For IncludeSchema it resets this
    ''' set, parses everything into a temporary DataSet, wraps the Register table in a typed
    ''' clsDtRegister, copies set-level settings and merges. The flow is the same as in the
    ''' deserialization constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' If the incoming XML has no Register table, none is added. InitVars then leaves
            ' dtRegister as Nothing.
            If (Not (ds.Tables("Register")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRegister.clsDtRegister(ds.Tables("Register")))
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
            ' Without an embedded schema, the XML is read into the existing typed schema and the
            ' field is rebound afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this set's schema into a memory stream and parses it back into an XmlSchema object.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds after writing. Without this, the reader would start at the end of the stream and
        ' find no schema.
        stream.Position = 0
        Return Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that also refreshes the table's own cached column references.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name. CType gives Nothing if no "Register" table exists, but
        ' throws InvalidCastException if one exists that is not a clsDtRegister.
        Me.dtRegister = CType(MyBase.Tables("Register"), clsDbRegister.clsDtRegister)
        ' initTable is False only on the binary deserialization path, where just the field needs
        ' rebinding.
        If (initTable = True) Then
            If (Not (Me.dtRegister) Is Nothing) Then
                Me.dtRegister.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the fixed dataset name, namespace and settings, then creates the one typed table and
    ''' registers it in the base Tables collection.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "Register"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Register.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtRegister = New clsDbRegister.clsDtRegister()
        MyBase.Tables.Add(Me.dtRegister)
    End Sub

    ''' <summary>
    ''' Keeps the designer from serializing the Register property separately from the set.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeRegister() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals trigger a resync. For example, after Tables.Remove("Register") the lookup in
    ''' InitVars yields Nothing, so Register then returns Nothing instead of a detached table.
    ''' Additions are ignored.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a complex type whose sequence holds an xs:any in this set's namespace. It adds the
    ''' set's schema to xs unless an identical copy is already registered there.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsRegister = New clsDsRegister()
        Dim type As Xml.Schema.XmlSchemaComplexType = New Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Xml.Schema.XmlSchemaSequence = New Xml.Schema.XmlSchemaSequence()
        Dim any As Xml.Schema.XmlSchemaAny = New Xml.Schema.XmlSchemaAny()
        ' A fresh instance is created only to read the namespace and produce the schema that
        ' InitClass defines.
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Only schemas already in xs under the same target namespace are candidates for the
        ' duplicate check.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New System.IO.MemoryStream()
            Dim s2 As New System.IO.MemoryStream()
            Try
                Dim schema As Xml.Schema.XmlSchema = Nothing
                ' s1 holds this set's schema bytes once. s2 is cleared and refilled for each
                ' candidate in turn.
                dsSchema.Write(s1)
                Dim schemas As IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' A length mismatch rules a candidate out without comparing bytes.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Both streams advance one byte per comparison, and the loop stops at the
                        ' first unequal pair. For example, with two 10-byte streams differing at
                        ' index 4, s1.Position ends at 5, which is not 10, so the next candidate
                        ' is tried.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 is taken as a match, so the type is returned
                        ' without adding a second copy of the schema.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The streams are closed on every exit, including the early Return inside the
                ' loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no matching schema was found or the namespace was not present. The schema
        ' is registered so callers can resolve the xs:any type.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Dataset-level delegate with the same shape as the table's RegisterRowChangeEventHandler. No
    ''' event in this class uses it.
    ''' </summary>
    Public Delegate Sub RegisterRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbRegister.clsDtRegisterRowChangeEventArgs)


End Class
