Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

    Partial Friend Class clsDrTransactionHoldEntry
        Inherits DataRow

        Private m_dtTransactionHoldEntry As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.QuantityRTDColumn</para>
        '''<para> Sugch Table: Column Mapping: QuantityRTD</para>
        '''<para> Column Type: System.Double</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property QuantityRTD() As Double
            Get
                Return CDbl(Me(Me.m_dtTransactionHoldEntry.QuantityRTDColumn))
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtTransactionHoldEntry.QuantityRTDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.QuantityReservedColumn</para>
        '''<para> Sugch Table: Column Mapping: QuantityReserved</para>
        '''<para> Column Type: System.Double</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property QuantityReserved() As Double
            Get
                Return CDbl(Me(Me.m_dtTransactionHoldEntry.QuantityReservedColumn))
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtTransactionHoldEntry.QuantityReservedColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.PriceColumn</para>
        '''<para> Sugch Table: Column Mapping: Price</para>
        '''<para> Column Type: System.Decimal</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property Price() As Decimal
            Get
                Return CDec(Me(Me.m_dtTransactionHoldEntry.PriceColumn))
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTransactionHoldEntry.PriceColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.FullPriceColumn</para>
        '''<para> Sugch Table: Column Mapping: FullPrice</para>
        '''<para> Column Type: System.Decimal</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property FullPrice() As Decimal
            Get
                Return CDec(Me(Me.m_dtTransactionHoldEntry.FullPriceColumn))
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTransactionHoldEntry.FullPriceColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.PriceSourceColumn</para>
        '''<para> Sugch Table: Column Mapping: PriceSource</para>
        '''<para> Column Type: System.Int16</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property PriceSource() As Short
            Get
                Return CShort(Me(Me.m_dtTransactionHoldEntry.PriceSourceColumn))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtTransactionHoldEntry.PriceSourceColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.CommentColumn</para>
        '''<para> Sugch Table: Column Mapping: Comment</para>
        '''<para> Column Type: System.String</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property Comment() As String
            Get
                Return CStr(Me(Me.m_dtTransactionHoldEntry.CommentColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHoldEntry.CommentColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.DetailIDColumn</para>
        '''<para> Sugch Table: Column Mapping: DetailID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property DetailID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.DetailIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.DetailIDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.TaxableColumn</para>
        '''<para> Sugch Table: Column Mapping: Taxable</para>
        '''<para> Column Type: System.Boolean</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property Taxable() As Boolean
            Get
                Return CBool(Me(Me.m_dtTransactionHoldEntry.TaxableColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtTransactionHoldEntry.TaxableColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.ItemIDColumn</para>
        '''<para> Sugch Table: Column Mapping: ItemID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property ItemID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.ItemIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.ItemIDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.SalesRepIDColumn</para>
        '''<para> Sugch Table: Column Mapping: SalesRepID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property SalesRepID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.SalesRepIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.SalesRepIDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.SerialNumber1Column</para>
        '''<para> Sugch Table: Column Mapping: SerialNumber1</para>
        '''<para> Column Type: System.String</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property SerialNumber1() As String
            Get
                Return CStr(Me(Me.m_dtTransactionHoldEntry.SerialNumber1Column))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHoldEntry.SerialNumber1Column) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.SerialNumber2Column</para>
        '''<para> Sugch Table: Column Mapping: SerialNumber2</para>
        '''<para> Column Type: System.String</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property SerialNumber2() As String
            Get
                Return CStr(Me(Me.m_dtTransactionHoldEntry.SerialNumber2Column))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHoldEntry.SerialNumber2Column) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.SerialNumber3Column</para>
        '''<para> Sugch Table: Column Mapping: SerialNumber3</para>
        '''<para> Column Type: System.String</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property SerialNumber3() As String
            Get
                Return CStr(Me(Me.m_dtTransactionHoldEntry.SerialNumber3Column))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHoldEntry.SerialNumber3Column) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.VoucherNumberColumn</para>
        '''<para> Sugch Table: Column Mapping: VoucherNumber</para>
        '''<para> Column Type: System.String</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property VoucherNumber() As String
            Get
                Return CStr(Me(Me.m_dtTransactionHoldEntry.VoucherNumberColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHoldEntry.VoucherNumberColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.VoucherExpirationDateColumn</para>
        '''<para> Sugch Table: Column Mapping: VoucherExpirationDate</para>
        '''<para> Column Type: System.DateTime</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Property VoucherExpirationDate() As Date
            Get
                Try
                    Return CDate(Me(Me.m_dtTransactionHoldEntry.VoucherExpirationDateColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'VoucherExpirationDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtTransactionHoldEntry.VoucherExpirationDateColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.VoucherExpirationDateColumn</para>
        '''<para> Sugch Table: Column Mapping: VoucherExpirationDate</para>
        '''<para> Column Type: System.DateTime</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Function IsVoucherExpirationDateNull() As Boolean
            Return IsNull(Me.m_dtTransactionHoldEntry.VoucherExpirationDateColumn)
        End Function

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.VoucherExpirationDateColumn</para>
        '''<para> Sugch Table: Column Mapping: VoucherExpirationDate</para>
        '''<para> Column Type: System.DateTime</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Sub SetVoucherExpirationDateNull()
            Me(Me.m_dtTransactionHoldEntry.VoucherExpirationDateColumn) = System.Convert.DBNull
        End Sub

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.DBTimeStampColumn</para>
        '''<para> Sugch Table: Column Mapping: DBTimeStamp</para>
        '''<para> Column Type: System.Byte()</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtTransactionHoldEntry.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtTransactionHoldEntry.DBTimeStampColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.DBTimeStampColumn</para>
        '''<para> Sugch Table: Column Mapping: DBTimeStamp</para>
        '''<para> Column Type: System.Byte()</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return IsNull(Me.m_dtTransactionHoldEntry.DBTimeStampColumn)
        End Function

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.DBTimeStampColumn</para>
        '''<para> Sugch Table: Column Mapping: DBTimeStamp</para>
        '''<para> Column Type: System.Byte()</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtTransactionHoldEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.DiscountReasonCodeIDColumn</para>
        '''<para> Sugch Table: Column Mapping: DiscountReasonCodeID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property DiscountReasonCodeID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.DiscountReasonCodeIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.DiscountReasonCodeIDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.ReturnReasonCodeIDColumn</para>
        '''<para> Sugch Table: Column Mapping: ReturnReasonCodeID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property ReturnReasonCodeID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.ReturnReasonCodeIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.ReturnReasonCodeIDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.TaxChangeReasonCodeIDColumn</para>
        '''<para> Sugch Table: Column Mapping: TaxChangeReasonCodeID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property TaxChangeReasonCodeID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.TaxChangeReasonCodeIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.TaxChangeReasonCodeIDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.ItemTaxIDColumn</para>
        '''<para> Sugch Table: Column Mapping: ItemTaxID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property ItemTaxID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.ItemTaxIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.ItemTaxIDColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.ComponentQuantityReservedColumn</para>
        '''<para> Sugch Table: Column Mapping: ComponentQuantityReserved</para>
        '''<para> Column Type: System.Double</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property ComponentQuantityReserved() As Double
            Get
                Return CDbl(Me(Me.m_dtTransactionHoldEntry.ComponentQuantityReservedColumn))
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtTransactionHoldEntry.ComponentQuantityReservedColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.TransactionTimeColumn</para>
        '''<para> Sugch Table: Column Mapping: TransactionTime</para>
        '''<para> Column Type: System.DateTime</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Property TransactionTime() As Date
            Get
                Try
                    Return CDate(Me(Me.m_dtTransactionHoldEntry.TransactionTimeColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'TransactionTime' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtTransactionHoldEntry.TransactionTimeColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.TransactionTimeColumn</para>
        '''<para> Sugch Table: Column Mapping: TransactionTime</para>
        '''<para> Column Type: System.DateTime</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Function IsTransactionTimeNull() As Boolean
            Return IsNull(Me.m_dtTransactionHoldEntry.TransactionTimeColumn)
        End Function

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.TransactionTimeColumn</para>
        '''<para> Sugch Table: Column Mapping: TransactionTime</para>
        '''<para> Column Type: System.DateTime</para>
        '''<para> NULLABLE</para>
        ''' </summary>
        Public Sub SetTransactionTimeNull()
            Me(Me.m_dtTransactionHoldEntry.TransactionTimeColumn) = System.Convert.DBNull
        End Sub

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.IsAddMoneyColumn</para>
        '''<para> Sugch Table: Column Mapping: IsAddMoney</para>
        '''<para> Column Type: System.Boolean</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property IsAddMoney() As Boolean
            Get
                Return CBool(Me(Me.m_dtTransactionHoldEntry.IsAddMoneyColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtTransactionHoldEntry.IsAddMoneyColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Represents the property for the TransactionHoldEntry Table.
        '''<para> Column Name: m_dtTransactionHoldEntry.VoucherIDColumn</para>
        '''<para> Sugch Table: Column Mapping: VoucherID</para>
        '''<para> Column Type: System.Int32</para>
        '''<para> NOT NULL</para>
        ''' </summary>
        Public Property VoucherID() As Integer
            Get
                Return CInt(Me(Me.m_dtTransactionHoldEntry.VoucherIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHoldEntry.VoucherIDColumn) = value
            End Set
        End Property

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtTransactionHoldEntryRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrTransactionHoldEntry
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrTransactionHoldEntry, ByVal action As DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTransactionHoldEntry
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

Friend Class clsDsTransactionHoldEntry
    Inherits DataSet

    Private dtTransactionHoldEntry As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
            If (Not (ds.Tables("TransactionHoldEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransactionHoldEntry.clsDtTransactionHoldEntry(ds.Tables("TransactionHoldEntry")))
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
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property TransactionHoldEntry() As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry
        Get
            Return Me.dtTransactionHoldEntry
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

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
        Dim cln As clsDsTransactionHoldEntry = CType(MyBase.Clone, clsDsTransactionHoldEntry)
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
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("TransactionHoldEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransactionHoldEntry.clsDtTransactionHoldEntry(ds.Tables("TransactionHoldEntry")))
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
        Dim stream As MemoryStream = New MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.dtTransactionHoldEntry = CType(MyBase.Tables("TransactionHoldEntry"), clsDbTransactionHoldEntry.clsDtTransactionHoldEntry)
        If (initTable = True) Then
            If (Not (Me.dtTransactionHoldEntry) Is Nothing) Then
                Me.dtTransactionHoldEntry.InitVars()
            End If
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "TransactionHoldEntry"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TransactionHoldEntry.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtTransactionHoldEntry = New clsDbTransactionHoldEntry.clsDtTransactionHoldEntry()
        MyBase.Tables.Add(Me.dtTransactionHoldEntry)
    End Sub

    <DebuggerStepThrough()> _
    Private Function ShouldSerializeTransactionHoldEntry() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsTransactionHoldEntry = New ValtaVio.clsDsTransactionHoldEntry()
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
                Dim schemas As IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, XmlSchema)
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
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub TransactionHoldEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTransactionHoldEntry.clsDtTransactionHoldEntryRowChangeEventArgs)
End Class
