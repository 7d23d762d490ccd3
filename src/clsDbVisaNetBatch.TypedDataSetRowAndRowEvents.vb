Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbVisaNetBatch
	
    Partial Friend Class clsDrVisaNetBatch
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The owning typed table. Every accessor, null test and null setter below reads its column
        ''' object from this table to index the row, so it must be set before any of them runs;
        ''' otherwise each one fails with a NullReferenceException.
        ''' </summary>
        Private m_dtVisaNetBatch As clsDtVisaNetBatch

		
		''' <summary>
		''' Typed view of the cell as an Integer. Call IsRequestBatchNumberNull first when the cell
		''' may be empty. The getter does not return a default for DBNull; it throws.
		''' </summary>
		Public Property RequestBatchNumber() As Integer
			Get
				Try 
					' The row indexer returns Object. Converting DBNull.Value to Integer raises
					' InvalidCastException, which the Catch below rewraps with the column name.
					Return CType(Me(Me.m_dtVisaNetBatch.RequestBatchNumberColumn),Integer)
				Catch e As Global.System.InvalidCastException
					' The original InvalidCastException is kept as the inner exception, so the
					' underlying conversion failure stays visible to callers.
					Throw New Global.System.Data.StrongTypingException("The value for column 'RequestBatchNumber' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				' The value goes through the DataRow indexer, so the column's DataType,
				' constraints and the table's row-change events all apply. Because the parameter
				' is Integer, passing Nothing stores 0, not a null.
				Me(Me.m_dtVisaNetBatch.RequestBatchNumberColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Returns True when the cell holds DBNull. This is the guard to use before the getter,
		''' which throws in that case.
		''' </summary>
		Public Function IsRequestBatchNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetBatch.RequestBatchNumberColumn)
		End Function
		
		''' <summary>
		''' This is the only way to empty the column. Convert.DBNull is the same object as
		''' DBNull.Value, and the Integer setter cannot carry it.
		''' </summary>
		Public Sub SetRequestBatchNumberNull()
			Me(Me.m_dtVisaNetBatch.RequestBatchNumberColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' String view of the cell. Converting DBNull to String also raises InvalidCastException,
		''' so an empty cell throws here rather than returning Nothing or an empty string.
		''' </summary>
		Public Property ResponseRecordFormat() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseRecordFormatColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseRecordFormat' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				' Written through the row indexer like the other setters, so the table's column
				' rules and change events apply.
				Me(Me.m_dtVisaNetBatch.ResponseRecordFormatColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Guard for the ResponseRecordFormat getter; True means the cell holds DBNull.
		''' </summary>
		Public Function IsResponseRecordFormatNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseRecordFormatColumn)
		End Function
		
		Public Sub SetResponseRecordFormatNull()
			Me(Me.m_dtVisaNetBatch.ResponseRecordFormatColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' String column, following the same pattern as ResponseRecordFormat: the getter throws
		''' StrongTypingException when the cell is DBNull.
		''' </summary>
		Public Property ResponseApplicationType() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseApplicationTypeColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseApplicationType' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseApplicationTypeColumn) = value
			End Set
		End Property
		
		Public Function IsResponseApplicationTypeNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseApplicationTypeColumn)
		End Function
		
		''' <summary>
		''' Stores DBNull so that IsResponseApplicationTypeNull returns True afterwards.
		''' </summary>
		Public Sub SetResponseApplicationTypeNull()
			Me(Me.m_dtVisaNetBatch.ResponseApplicationTypeColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' String column. Read it only after checking IsResponseX25RoutingIDNull when the cell may
		''' be empty.
		''' </summary>
		Public Property ResponseX25RoutingID() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseX25RoutingIDColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseX25RoutingID' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseX25RoutingIDColumn) = value
			End Set
		End Property
		
		Public Function IsResponseX25RoutingIDNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseX25RoutingIDColumn)
		End Function
		
		Public Sub SetResponseX25RoutingIDNull()
			Me(Me.m_dtVisaNetBatch.ResponseX25RoutingIDColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' String column with the same get, null-test and null-set trio as the other text fields.
		''' </summary>
		Public Property ResponseRecordType() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseRecordTypeColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseRecordType' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseRecordTypeColumn) = value
			End Set
		End Property
		
		Public Function IsResponseRecordTypeNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseRecordTypeColumn)
		End Function
		
		Public Sub SetResponseRecordTypeNull()
			Me(Me.m_dtVisaNetBatch.ResponseRecordTypeColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' The value is typed as String, not a number. A caller needing a numeric count must parse
		''' it, for example "25" becomes 25 with Integer.Parse.
		''' </summary>
		Public Property ResponseBatchRecordCount() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseBatchRecordCountColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseBatchRecordCount' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseBatchRecordCountColumn) = value
			End Set
		End Property
		
		Public Function IsResponseBatchRecordCountNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseBatchRecordCountColumn)
		End Function
		
		Public Sub SetResponseBatchRecordCountNull()
			Me(Me.m_dtVisaNetBatch.ResponseBatchRecordCountColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Decimal column. As with the Integer property, assigning Nothing through the setter
		''' stores 0D, so use SetResponseBatchNetDepositNull to record an absent amount.
		''' </summary>
		Public Property ResponseBatchNetDeposit() As Decimal
			Get
				Try 
					' A DBNull cell fails this Decimal conversion and is reported by the Catch
					' below as a StrongTypingException.
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseBatchNetDepositColumn),Decimal)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseBatchNetDeposit' in table 'dtDataTable' is DBNul"& _ 
							"l.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseBatchNetDepositColumn) = value
			End Set
		End Property
		
		Public Function IsResponseBatchNetDepositNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseBatchNetDepositColumn)
		End Function
		
		Public Sub SetResponseBatchNetDepositNull()
			Me(Me.m_dtVisaNetBatch.ResponseBatchNetDepositColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' String column. Its getter throws StrongTypingException on DBNull, like the other
		''' response text fields.
		''' </summary>
		Public Property ResponseBatchResponseCode() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseBatchResponseCodeColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseBatchResponseCode' in table 'dtDataTable' is DBN"& _ 
							"ull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseBatchResponseCodeColumn) = value
			End Set
		End Property
		
		Public Function IsResponseBatchResponseCodeNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseBatchResponseCodeColumn)
		End Function
		
		Public Sub SetResponseBatchResponseCodeNull()
			Me(Me.m_dtVisaNetBatch.ResponseBatchResponseCodeColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' This is a String, unlike RequestBatchNumber, which is an Integer. Comparing the two
		''' requires converting one of them.
		''' </summary>
		Public Property ResponseBatchNumber() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseBatchNumberColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseBatchNumber' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseBatchNumberColumn) = value
			End Set
		End Property
		
		Public Function IsResponseBatchNumberNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseBatchNumberColumn)
		End Function
		
		Public Sub SetResponseBatchNumberNull()
			Me(Me.m_dtVisaNetBatch.ResponseBatchNumberColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' String column. IsResponseBatchResponseTextNull tells an absent value apart from stored
		''' text.
		''' </summary>
		Public Property ResponseBatchResponseText() As String
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.ResponseBatchResponseTextColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'ResponseBatchResponseText' in table 'dtDataTable' is DBNu"& _ 
							"ll.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.ResponseBatchResponseTextColumn) = value
			End Set
		End Property
		
		Public Function IsResponseBatchResponseTextNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.ResponseBatchResponseTextColumn)
		End Function
		
		Public Sub SetResponseBatchResponseTextNull()
			Me(Me.m_dtVisaNetBatch.ResponseBatchResponseTextColumn) = Global.System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Byte-array column. The getter casts the cell to Byte() and throws StrongTypingException
		''' when it holds DBNull.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try 
					Return CType(Me(Me.m_dtVisaNetBatch.DBTimeStampColumn),Byte())
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtVisaNetBatch.DBTimeStampColumn) = value
			End Set
		End Property
		
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.DBTimeStampColumn)
		End Function
		
		''' <summary>
		''' Clears the byte-array cell to DBNull; IsDBTimeStampNull then returns True.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtVisaNetBatch.DBTimeStampColumn) = Global.System.Convert.DBNull
		End Sub
	End Class
	
	'''<summary>
	'''Row event argument class
	'''</summary>
	Friend Class clsDtVisaNetBatchRowChangeEventArgs
		Inherits Global.System.EventArgs
		
		''' <summary>
		''' The typed row the change concerns, fixed at construction.
		''' </summary>
		Private eventRow As clsDrVisaNetBatch
		
		''' <summary>
		''' What happened to the row, as a DataRowAction value such as Add, Change or Delete, fixed
		''' at construction.
		''' </summary>
		Private eventAction As Global.System.Data.DataRowAction
		
		''' <summary>
		''' Captures the row and action once; the object exposes them only through read-only
		''' properties.
		''' </summary>
		Public Sub New(ByVal row As clsDrVisaNetBatch, ByVal action As Global.System.Data.DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		''' <summary>
		''' Returns the typed row passed to the constructor, so handlers need no cast from DataRow.
		''' </summary>
		Public ReadOnly Property Row() As clsDrVisaNetBatch
			Get
				Return Me.eventRow
			End Get
		End Property
		
		''' <summary>
		''' Returns the DataRowAction passed to the constructor.
		''' </summary>
		Public ReadOnly Property Action() As Global.System.Data.DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class
End Class

''' <summary>
''' Typed DataSet built around a single table looked up by the name "VisaNetBatch". It keeps a
''' cached reference to that table in step with the Tables collection through InitVars.
''' </summary>
Friend Class clsDsVisaNetBatch
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached typed reference to the "VisaNetBatch" table. InitVars refreshes it after
    ''' construction, deserialization, cloning and table removal, and it becomes Nothing when no
    ''' table of that name exists.
    ''' </summary>
    Private dtVisaNetBatch As clsDbVisaNetBatch.clsDtVisaNetBatch

    ''' <summary>
    ''' Kept in a private field because the property below overrides the base storage; Clone copies
    ''' it explicitly.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In the binary format, InitVars(False) rebinds the cached field to the deserialized table
        ' without re-initialising its columns, then returns early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The serialized schema text is read before any data, because the data can only be loaded
        ' into tables that already exist.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With an embedded schema, the table is rebuilt in a plain DataSet and then wrapped in the
        ' typed table class. Dataset-level settings are copied, and Merge with
        ' MissingSchemaAction.Add brings in any other tables or relations the schema defines.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("VisaNetBatch")) Is Nothing) Then
                Me.Tables.Add(New clsDbVisaNetBatch.clsDtVisaNetBatch(ds.Tables("VisaNetBatch")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            ' Rebinds the cached field to the typed table just added and initialises its column
            ' references.
            Me.InitVars()
        Else
            ' Without an embedded schema, the schema text is read straight into this instance.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists; reversing these steps would leave the
        ' rows with no matching tables.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Returns the cached table, which is Nothing if the "VisaNetBatch" table has been removed from
    ''' Tables.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property VisaNetBatch() As clsDbVisaNetBatch.clsDtVisaNetBatch
        Get
            Return Me.dtVisaNetBatch
        End Get
    End Property

    <Global.System.ComponentModel.BrowsableAttribute(True), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to change designer serialization; it returns the base collection unchanged.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As clsDsVisaNetBatch = CType(MyBase.Clone, clsDsVisaNetBatch)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("VisaNetBatch")) Is Nothing) Then
                Me.Tables.Add(New clsDbVisaNetBatch.clsDtVisaNetBatch(ds.Tables("VisaNetBatch")))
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
            ' Otherwise the XML is read into the existing schema, and the cached field is
            ' refreshed afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' Writes the schema to memory and reads it back as an XmlSchema object.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream; without this the reader would start at the end and find no schema.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtVisaNetBatch = CType(MyBase.Tables("VisaNetBatch"), clsDbVisaNetBatch.clsDtVisaNetBatch)
        If (initTable = True) Then
            If (Not (Me.dtVisaNetBatch) Is Nothing) Then
                Me.dtVisaNetBatch.InitVars()
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the dataset-level identity, turns constraints on, creates the typed table and adds
        ' it. InitVars later finds the table by the name "VisaNetBatch".
        Me.DataSetName = "VisaNetBatch"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/VisaNetBatch.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtVisaNetBatch = New clsDbVisaNetBatch.clsDtVisaNetBatch()
        MyBase.Tables.Add(Me.dtVisaNetBatch)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeVisaNetBatch() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsVisaNetBatch = New clsDsVisaNetBatch()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Comparison happens only when xs already holds a schema for this target namespace;
        ' otherwise the schema is added directly.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    ' Truncates the scratch stream before each candidate so that bytes from the
                    ' previous schema do not remain.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' A length difference rules out a match without reading any bytes. For
                    ' example, 1200 bytes against 1180 skips straight to the next schema.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Each pass reads one byte from each stream. The loop stops at the first
                        ' unequal pair or at the end of s1, and reaching the end of s1 is taken
                        ' below as a match.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            ' A matching schema is already registered, so the type is returned
                            ' without adding a duplicate schema to xs.
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Closes both memory streams whether the loop returns early or finishes.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no existing schema matched or none existed for the namespace.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for the typed table's row events, carrying the typed row and its action.
    ''' </summary>
    Public Delegate Sub VisaNetBatchRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbVisaNetBatch.clsDtVisaNetBatchRowChangeEventArgs)

End Class
