' Gives the supplier data a typed face over ADO.NET. clsDrSupplier turns each column of a DataRow
' into a property that reads and writes through the column objects of the table held in
' m_dtSupplier. clsDtSupplierRowChangeEventArgs and the SupplierRowChangeEventHandler delegate
' carry a typed row and its DataRowAction to event handlers. clsDsSupplier is a DataSet holding
' one clsDtSupplier named "Supplier" and caching it in its dtSupplier field. Construction, binary
' and included-schema deserialization, ReadXmlSerializable, Clone and table removal each reset
' that field. GetTypedDataSetSchema puts the set's XML schema into a schema set, skipping the add
' when a byte-identical copy is already there.
Imports System.Runtime.Serialization
Imports System.Xml

Partial Friend NotInheritable Class clsDbSupplier

    Partial Friend Class clsDrSupplier
        Inherits DataRow

        ''' <summary>
        ''' Each plain property uses the DataRow indexer with a column object from m_dtSupplier, so
        ''' the column's DataType governs conversion on set. These getters have no DBNull guard: a
        ''' DBNull cell makes CType raise InvalidCastException itself, not the StrongTypingException
        ''' that the guarded properties throw.
        ''' </summary>
        Public Property City() As String
            Get
                Return CType(Me(Me.m_dtSupplier.CityColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.CityColumn) = value
            End Set
        End Property

        Public Property Zip() As String
            Get
                Return CType(Me(Me.m_dtSupplier.ZipColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.ZipColumn) = value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return CType(Me(Me.m_dtSupplier.EmailAddressColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.EmailAddressColumn) = value
            End Set
        End Property

        Public Property WebPageAddress() As String
            Get
                Return CType(Me(Me.m_dtSupplier.WebPageAddressColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.WebPageAddressColumn) = value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(Me.m_dtSupplier.CodeColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.CodeColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DBTimeStamp, the five CustomDate columns and ValnevikRecordID are the only ones with
        ''' Is…Null and Set…Null helpers. Call the Is…Null method before reading them, because
        ''' the getter throws on DBNull instead of returning a default.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                ' CType on a DBNull cell fails with InvalidCastException. The catch rewraps it as
                ' a StrongTypingException that keeps the original as InnerException, so callers
                ' can catch one typed-data exception for every guarded column.
                Try
                    Return CType(Me(Me.m_dtSupplier.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Byte())
                ' The setter takes only a Byte() value; the null state is reached through
                ' SetDBTimeStampNull instead.
                Me(Me.m_dtSupplier.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            ' DataRow.IsNull tests the cell for DBNull without converting it, which is why it can
            ' serve as the guard for the throwing getter above.
            Return Me.IsNull(Me.m_dtSupplier.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Convert.DBNull is DBNull.Value; afterwards IsDBTimeStampNull returns True and
            ' reading DBTimeStamp throws.
            Me(Me.m_dtSupplier.DBTimeStampColumn) = Convert.DBNull
        End Sub

        Public Property AccountNumber() As String
            Get
                Return CType(Me(Me.m_dtSupplier.AccountNumberColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.AccountNumberColumn) = value
            End Set
        End Property

        Public Property TaxNumber() As String
            Get
                Return CType(Me(Me.m_dtSupplier.TaxNumberColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.TaxNumberColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer is a value type, so a DBNull cell cannot be unboxed here and the getter throws
        ''' InvalidCastException. Unlike ValnevikRecordID, this column has no Is…Null helper to test
        ''' first.
        ''' </summary>
        Public Property CurrencyID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplier.CurrencyIDColumn), Integer)
            End Get
            Set(value As Integer)
                Me(Me.m_dtSupplier.CurrencyIDColumn) = value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return CType(Me(Me.m_dtSupplier.PhoneNumberColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.PhoneNumberColumn) = value
            End Set
        End Property

        Public Property FaxNumber() As String
            Get
                Return CType(Me(Me.m_dtSupplier.FaxNumberColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.FaxNumberColumn) = value
            End Set
        End Property

        Public Property CustomText1() As String
            Get
                Return CType(Me(Me.m_dtSupplier.CustomText1Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.CustomText1Column) = value
            End Set
        End Property

        Public Property CustomText2() As String
            Get
                Return CType(Me(Me.m_dtSupplier.CustomText2Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.CustomText2Column) = value
            End Set
        End Property

        Public Property CustomText3() As String
            Get
                Return CType(Me(Me.m_dtSupplier.CustomText3Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.CustomText3Column) = value
            End Set
        End Property

        Public Property CustomText4() As String
            Get
                Return CType(Me(Me.m_dtSupplier.CustomText4Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.CustomText4Column) = value
            End Set
        End Property

        Public Property CustomText5() As String
            Get
                Return CType(Me(Me.m_dtSupplier.CustomText5Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.CustomText5Column) = value
            End Set
        End Property

        ''' <summary>
        ''' The five CustomNumber columns come back as Double through an unboxing CType, so a DBNull
        ''' cell throws rather than yielding 0.
        ''' </summary>
        Public Property CustomNumber1() As Double
            Get
                Return CType(Me(Me.m_dtSupplier.CustomNumber1Column), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtSupplier.CustomNumber1Column) = value
            End Set
        End Property

        Public Property CustomNumber2() As Double
            Get
                Return CType(Me(Me.m_dtSupplier.CustomNumber2Column), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtSupplier.CustomNumber2Column) = value
            End Set
        End Property

        Public Property CustomNumber3() As Double
            Get
                Return CType(Me(Me.m_dtSupplier.CustomNumber3Column), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtSupplier.CustomNumber3Column) = value
            End Set
        End Property

        Public Property CustomNumber4() As Double
            Get
                Return CType(Me(Me.m_dtSupplier.CustomNumber4Column), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtSupplier.CustomNumber4Column) = value
            End Set
        End Property

        Public Property CustomNumber5() As Double
            Get
                Return CType(Me(Me.m_dtSupplier.CustomNumber5Column), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtSupplier.CustomNumber5Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Same shape as DBTimeStamp. For example, after SetCustomDate1Null, IsCustomDate1Null
        ''' returns True and reading CustomDate1 throws StrongTypingException. Assigning any Date
        ''' afterwards makes IsCustomDate1Null return False again.
        ''' </summary>
        Public Property CustomDate1() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtSupplier.CustomDate1Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate1' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtSupplier.CustomDate1Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Test this before reading CustomDate1; the getter has no fallback value.
        ''' </summary>
        Public Function IsCustomDate1Null() As Boolean
            Return Me.IsNull(Me.m_dtSupplier.CustomDate1Column)
        End Function

        Public Sub SetCustomDate1Null()
            Me(Me.m_dtSupplier.CustomDate1Column) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' CustomDate2 through CustomDate5 repeat the CustomDate1 pattern, each on its own column.
        ''' </summary>
        Public Property CustomDate2() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtSupplier.CustomDate2Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate2' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtSupplier.CustomDate2Column) = value
            End Set
        End Property

        Public Function IsCustomDate2Null() As Boolean
            Return Me.IsNull(Me.m_dtSupplier.CustomDate2Column)
        End Function

        Public Sub SetCustomDate2Null()
            Me(Me.m_dtSupplier.CustomDate2Column) = Convert.DBNull
        End Sub

        Public Property CustomDate3() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtSupplier.CustomDate3Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate3' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtSupplier.CustomDate3Column) = value
            End Set
        End Property

        Public Function IsCustomDate3Null() As Boolean
            Return Me.IsNull(Me.m_dtSupplier.CustomDate3Column)
        End Function

        Public Sub SetCustomDate3Null()
            Me(Me.m_dtSupplier.CustomDate3Column) = Convert.DBNull
        End Sub

        Public Property CustomDate4() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtSupplier.CustomDate4Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate4' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtSupplier.CustomDate4Column) = value
            End Set
        End Property

        Public Function IsCustomDate4Null() As Boolean
            Return Me.IsNull(Me.m_dtSupplier.CustomDate4Column)
        End Function

        Public Sub SetCustomDate4Null()
            Me(Me.m_dtSupplier.CustomDate4Column) = Convert.DBNull
        End Sub

        Public Property CustomDate5() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtSupplier.CustomDate5Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate5' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtSupplier.CustomDate5Column) = value
            End Set
        End Property

        Public Function IsCustomDate5Null() As Boolean
            Return Me.IsNull(Me.m_dtSupplier.CustomDate5Column)
        End Function

        Public Sub SetCustomDate5Null()
            Me(Me.m_dtSupplier.CustomDate5Column) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Notes and Terms are unguarded like the other text columns.
        ''' </summary>
        Public Property Notes() As String
            Get
                Return CType(Me(Me.m_dtSupplier.NotesColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.NotesColumn) = value
            End Set
        End Property

        Public Property Terms() As String
            Get
                Return CType(Me(Me.m_dtSupplier.TermsColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtSupplier.TermsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The accounting-side record link. A row that has not been matched yet can hold
        ''' DBNull, so check IsValnevikRecordIDNull first.
        ''' </summary>
        Public Property ValnevikRecordID() As Integer
            Get
                ' Same rewrap as the other guarded getters; the message names the column, so the
                ' failing field can be read from the exception alone.
                Try
                    Return CType(Me(Me.m_dtSupplier.ValnevikRecordIDColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ValnevikRecordID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Integer)
                Me(Me.m_dtSupplier.ValnevikRecordIDColumn) = value
            End Set
        End Property

        Public Function IsValnevikRecordIDNull() As Boolean
            Return Me.IsNull(Me.m_dtSupplier.ValnevikRecordIDColumn)
        End Function

        Public Sub SetValnevikRecordIDNull()
            ' After this call, IsValnevikRecordIDNull returns True until an Integer is assigned
            ' again.
            Me(Me.m_dtSupplier.ValnevikRecordIDColumn) = Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' An immutable pair set once in the constructor. Handlers of type
    ''' SupplierRowChangeEventHandler read which row changed and which DataRowAction (such as Add,
    ''' Change or Delete) it went through.
    ''' </summary>
    Friend Class clsDtSupplierRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrSupplier
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores both values as given, with no checks, so Row is Nothing if Nothing is passed in.
        ''' </summary>
        Public Sub New(ByVal row As clsDrSupplier, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row As clsDrSupplier
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class


Friend Class clsDsSupplier
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table named "Supplier" in Tables. Only InitClass and InitVars assign
    ''' it, and it becomes Nothing when that table is absent.
    ''' </summary>
    Private dtSupplier As clsDbSupplier.clsDtSupplier

    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode. It starts as IncludeSchema, and
    ''' InitClass sets the same value again.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <DebuggerStepThrough()>
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket InitClass. The CollectionChanged handlers are attached
        ' only after the Supplier table is added, so that Add never reaches SchemaChanged.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The False argument tells the base constructor not to build the schema from info; the
        ' code below does that itself.
        MyBase.New(info, context, False)
        ' In binary format the tables already exist in the base, so InitVars(False) only re-reads
        ' the dtSupplier field and does not call the table's own InitVars.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema arrives as an XML string stored under the key XmlSchema.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            ' A scratch DataSet parses the schema. Its Supplier table, if any, is wrapped in a new
            ' clsDtSupplier and added first, so the Merge below finds a table of that name and
            ' merges into it rather than adding an untyped copy.
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Supplier")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbSupplier.clsDtSupplier(ds.Tables("Supplier")))
            End If
            ' Copies the scratch set's DataSet-level settings onto this instance before merging.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in any further tables, columns and relations the
            ' schema defines. preserveChanges False lets the incoming values win over existing
            ' ones.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Rebinds dtSupplier to the typed table added above.
            Me.InitVars()
        Else
            ' ExcludeSchema: the schema string is loaded straight onto this instance, with no
            ' scratch set.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Reads the serialized row data into the tables just set up, so it has to follow the
        ' schema steps.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Supplier() As clsDbSupplier.clsDtSupplier
        Get
            Return Me.dtSupplier
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <DebuggerStepThrough()>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()>
    Public Overrides Function Clone() As DataSet
        ' MyBase.Clone yields a clsDsSupplier with the same structure. InitVars points the clone's
        ' field at its own Supplier table, and the mode is copied because it lives in a field of
        ' this class.
        Dim cln As clsDsSupplier = CType(MyBase.Clone, clsDsSupplier)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <DebuggerStepThrough()>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps the designer from writing out the Tables collection.
        Return False
    End Function

    <DebuggerStepThrough()>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties the set before rereading. ds.ReadXml then takes schema and data from
            ' the reader, and the typed table is rebuilt the same way as in the deserialization
            ' constructor.
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("Supplier")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbSupplier.clsDtSupplier(ds.Tables("Supplier")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Rebinds dtSupplier to the freshly added table; without this step, Supplier would
            ' still point at the table discarded by Reset.
            Me.InitVars()
        Else
            ' ExcludeSchema: data is read onto the tables already present, and InitVars then
            ' rebinds the field.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        ' Writes the schema into memory and parses it back as an XmlSchema object.
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required; otherwise the reader would start at the end of the stream and
        ' find nothing to parse.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <DebuggerStepThrough()>
    Friend Overloads Sub InitVars()
        ' Rebinds the field and also calls the table's own InitVars.
        Me.InitVars(True)
    End Sub

    <DebuggerStepThrough()>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType throws InvalidCastException if a table named Supplier exists but is not a
        ' clsDtSupplier. A missing table gives Nothing, which the check below skips.
        Me.dtSupplier = CType(MyBase.Tables("Supplier"), clsDbSupplier.clsDtSupplier)
        If (initTable = True) Then
            If (Not (Me.dtSupplier) Is Nothing) Then
                Me.dtSupplier.InitVars()
            End If
        End If
    End Sub

    <DebuggerStepThrough()>
    Private Sub InitClass()
        ' InitVars finds the table by the name "Supplier", so the clsDtSupplier created here must
        ' carry that table name for later rebinding to find it.
        Me.DataSetName = "Supplier"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Supplier.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtSupplier = New clsDbSupplier.clsDtSupplier
        MyBase.Tables.Add(Me.dtSupplier)
    End Sub

    <DebuggerStepThrough()>
    Private Function ShouldSerializeSupplier() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals matter. For example, after Tables.Remove on the Supplier table, InitVars
        ' sets dtSupplier to Nothing, so Supplier no longer returns a table that has left the set.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsSupplier = New clsDsSupplier
        Dim Xs1 As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        Xs1.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' When xs already holds schemas for the target namespace, each one is written out and
        ' compared with this schema's bytes. A match returns the complex type without adding a
        ' second copy.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' SetLength(0) empties s2, so each candidate is written into a clean buffer
                    ' holding only its own bytes.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Lengths must match before the byte walk starts; for example, a 1,500-byte
                    ' candidate against a 1,480-byte schema is skipped at once.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        ' Reads one byte from each stream in step and stops at the first differing
                        ' pair or when s1 runs out. s1's position reaching its length is then
                        ' taken as a match.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return Xs1
                        End If
                    End If
                Loop
            Finally
                ' The Finally block closes both streams on every exit, including the early Return
                ' inside the loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no schema exists for the namespace or none compared equal; the set's schema
        ' is added to xs.
        xs.Add(dsSchema)
        Return Xs1
    End Function

    ''' <summary>
    ''' Signature for handlers that receive a typed supplier row together with the DataRowAction
    ''' applied to it.
    ''' </summary>
    Public Delegate Sub SupplierRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbSupplier.clsDtSupplierRowChangeEventArgs)
End Class
