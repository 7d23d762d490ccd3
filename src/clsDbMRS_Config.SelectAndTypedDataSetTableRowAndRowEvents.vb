' Defines a typed DataSet for a two-column table of non-null string pairs named Property and
' Value, plus a shared helper that filters such a table in memory. LookupDataTableFromTable turns
' SqlParameter name/value pairs into a DataTable.Select filter and copies the matching rows into a
' fresh table. clsDtMRS_Config keeps its two columns in cached fields; every constructor, clone
' and deserialization path must re-bind them through InitClass or InitVars before the typed row
' properties work. clsDsMRS_Config owns one such table and keeps its own cached table field in
' step, re-reading it whenever a table is removed and after XML or binary deserialization.
Imports System.Runtime.Serialization
Imports System.Xml

Partial Friend NotInheritable Class clsDbMRS_Config

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDbMRS_Config.clsDtMRS_Config, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbMRS_Config.clsDtMRS_Config
        '------------------------------------------------------------------------------
        ' Select data from the table and return a new DataTable containing the results
        '------------------------------------------------------------------------------
        Dim astrWheres As New System.Collections.Generic.List(Of String)
        Dim clsParam As System.Data.SqlClient.SqlParameter
        Dim adrArray() As clsDbMRS_Config.clsDrMRS_Config
        Dim adrTable As clsDbMRS_Config.clsDrMRS_Config
        Dim dtReturn As clsDbMRS_Config.clsDtMRS_Config

        Try
            ' Create a DataTable of the signature of this table
            dtReturn = New clsDbMRS_Config.clsDtMRS_Config

            ' Convert named parameters into a filter clause
            For Each clsParam In aspParams
                ' Add quotes around strings & escape single quotes, else convert date to short string, else just use for numerics
                If Not clsParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & clsParam.ParameterName)
                If TypeOf clsParam.Value Is String Then
                    ' Doubling each single quote keeps a quote inside the value from ending the
                    ' literal early.
                    astrWheres.Add(clsParam.ParameterName.Substring(1) & " = '" & CType(clsParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf clsParam.Value Is Boolean Then
                    ' Concatenating the Boolean gives the text True or False in quotes, which the
                    ' expression engine compares against the column.
                    astrWheres.Add(clsParam.ParameterName.Substring(1) & " = '" & CType(clsParam.Value, Boolean) & "'")
                ElseIf TypeOf clsParam.Value Is System.DateTime Then
                    ' The invariant culture fixes the date layout inside the # delimiters, so the
                    ' filter does not change with the user's regional settings.
                    astrWheres.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, clsParam.ParameterName.Substring(1) & " = #{0}#", clsParam.Value))
                ElseIf IsNumeric(clsParam.Value) Then
                    ' The invariant number format always uses '.' as the decimal separator. A
                    ' culture that writes decimals with ',' would otherwise produce an unparsable
                    ' expression.
                    astrWheres.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, clsParam.ParameterName.Substring(1) & " = {0}", clsParam.Value))
                Else
                    ' Any other value type, including DBNull, ends here, and the catch below wraps
                    ' the error with the table name.
                    Throw New System.ApplicationException("Cannot select by data type '" & clsParam.Value.GetType.ToString & "' on field [" & clsParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' The cast to the typed row array works because the table reports clsDrMRS_Config as
            ' its row type through GetRowType.
            adrArray = CType(dtTable.Select(String.Join(" AND ", astrWheres.ToArray)), clsDbMRS_Config.clsDrMRS_Config())
            If Not adrArray Is Nothing Then
                ' Copy the rows into the new table Then returns it
                For Each adrTable In adrArray
                    ' ImportRow copies values and row state by column name, and dtReturn has the
                    ' same two columns, so every value lands in place.
                    dtReturn.ImportRow(adrTable)
                Next
            End If

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged rather than wrapped, so the runtime's abort
            ' handling still sees the original exception.
            Throw

        Catch ex As Exception
            ' Every other failure, including the filter errors above and expression parse errors,
            ' is rethrown with this method and table named, and the original kept as
            ' InnerException.
            Throw New System.ApplicationException("clsDbMRS_Config.LookupDataTableFromTable: Error filtering data in table ""MRS_Config"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' A typed DataTable whose two column fields are the only way the row properties find their
    ''' data. Code that rebuilds the columns must call InitVars afterwards.
    ''' </summary>
    Friend Class clsDtMRS_Config
        Inherits System.Data.TypedTableBase(Of clsDrMRS_Config)

        ''' <summary>
        ''' Set by InitClass when the table is built fresh, or looked up by name in InitVars when
        ''' the columns came from elsewhere.
        ''' </summary>
        Private m_dcProperty As DataColumn
        Private m_dcValue As DataColumn

        ''' <summary>
        ''' BeginInit and EndInit bracket the column creation, so the table is only usable after
        ''' EndInit returns.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "MRS_Config"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Used when wrapping a table read from an XML schema. It copies only table settings, not
        ''' columns; the columns arrive later through DataSet.Merge, and InitVars binds them. The
        ''' source table must belong to a DataSet, because each setting is compared against its
        ''' owner's value and copied only when they differ.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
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
        ''' The base constructor restores the columns from the serialized data, so the fields are
        ''' re-bound by name instead of creating new columns.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property PropertyColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcProperty
            End Get
        End Property

        Public ReadOnly Property ValueColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcValue
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrMRS_Config
            Get
                ' Fails with a cast error if a row of another type is present. Rows made by NewRow
                ' are typed through NewRowFromBuilder.
                Return CType(Me.Rows(index), clsDrMRS_Config)
            End Get
        End Property

        Public Event MRS_ConfigRowChanging As MRS_ConfigRowChangeEventHandler

        Public Event MRS_ConfigRowChanged As MRS_ConfigRowChangeEventHandler

        Public Event MRS_ConfigRowDeleting As MRS_ConfigRowChangeEventHandler

        Public Event MRS_ConfigRowDeleted As MRS_ConfigRowChangeEventHandler

        Public Overloads Sub AddMRS_ConfigRow(ByVal row As clsDrMRS_Config)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The array order must match the column order set in InitClass: Property first, then
        ''' Value. Both columns disallow DBNull, so a row lacking either value is rejected when
        ''' added.
        ''' </summary>
        Public Overloads Function AddMRS_ConfigRow(ByVal [Property] As String, ByVal Value As String) As clsDrMRS_Config
            Dim rowMRS_ConfigRow As clsDrMRS_Config = CType(Me.NewRow, clsDrMRS_Config)
            Dim columnValuesArray() As Object = New Object() {[Property], Value}
            rowMRS_ConfigRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowMRS_ConfigRow)
            Return rowMRS_ConfigRow
        End Function

        Public Overrides Function Clone() As System.Data.DataTable
            ' The base clone obtains a fresh instance through CreateInstance and rebuilds its
            ' columns, so the clone's cached fields are re-read by name to point at its own
            ' columns.
            Dim cln As clsDtMRS_Config = CType(MyBase.Clone, clsDtMRS_Config)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets base operations such as Clone create this typed table rather than a plain
        ''' DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New clsDtMRS_Config
        End Function

        ''' <summary>
        ''' Binds by column name. If a column is absent the field becomes Nothing, and the row
        ''' properties then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcProperty = Me.Columns("Property")
            Me.m_dcValue = Me.Columns("Value")
        End Sub

        ''' <summary>
        ''' Column order here fixes the ItemArray order used by AddMRS_ConfigRow. AllowDBNull =
        ''' False makes adding a row without both values fail.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcProperty = New System.Data.DataColumn("Property", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcProperty.AllowDBNull = False
            Me.Columns.Add(Me.m_dcProperty)
            Me.m_dcValue = New System.Data.DataColumn("Value", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcValue.AllowDBNull = False
            Me.Columns.Add(Me.m_dcValue)
        End Sub

        Public Function NewMRS_ConfigRow() As clsDrMRS_Config
            Return CType(Me.NewRow, clsDrMRS_Config)
        End Function

        ''' <summary>
        ''' Every NewRow call, and every row created during load or import, goes through here, so
        ''' rows in this table are typed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrMRS_Config(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrMRS_Config)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' Each override runs the base event first, then raises the typed counterpart with the
            ' same row and action.
            RaiseEvent MRS_ConfigRowChanged(Me, New clsDtMRS_ConfigRowChangeEventArgs(CType(e.Row, clsDrMRS_Config), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent MRS_ConfigRowChanging(Me, New clsDtMRS_ConfigRowChangeEventArgs(CType(e.Row, clsDrMRS_Config), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent MRS_ConfigRowDeleted(Me, New clsDtMRS_ConfigRowChangeEventArgs(CType(e.Row, clsDrMRS_Config), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent MRS_ConfigRowDeleting(Me, New clsDtMRS_ConfigRowChangeEventArgs(CType(e.Row, clsDrMRS_Config), e.Action))
        End Sub

        Public Sub RemoveMRS_ConfigRow(ByVal row As clsDrMRS_Config)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by the four typed row events above.
        ''' </summary>
        Public Delegate Sub MRS_ConfigRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbMRS_Config.clsDtMRS_ConfigRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed row exposing the two string columns as properties. It reaches the columns through the
    ''' owning table's cached fields.
    ''' </summary>
    Friend Class clsDrMRS_Config
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Captured once at construction from the row builder's table. Each property reads its
        ''' column through this reference.
        ''' </summary>
        Private m_dtMRS_Config As clsDtMRS_Config

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtMRS_Config = CType(Me.Table, clsDtMRS_Config)
        End Sub

        Public Property [Property]() As String
            Get
                ' Column access goes through the table's cached DataColumn, so a table whose
                ' InitVars was not run fails here.
                Return CType(Me(Me.m_dtMRS_Config.PropertyColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtMRS_Config.PropertyColumn) = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return CType(Me(Me.m_dtMRS_Config.ValueColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtMRS_Config.ValueColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Immutable carrier for the typed row and the action passed to the four row events.
    ''' </summary>
    Friend Class clsDtMRS_ConfigRowChangeEventArgs
        Inherits System.EventArgs

        Private eventRow As clsDrMRS_Config
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrMRS_Config, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrMRS_Config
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
''' Typed DataSet holding the single MRS_Config table. It serializes its schema alongside its data
''' by default and re-binds its cached table field after load, clone or table removal.
''' </summary>
Friend Class clsDsMRS_Config
    Inherits System.Data.DataSet

    Private dtMRS_Config As clsDbMRS_Config.clsDtMRS_Config

    ''' <summary>
    ''' Defaults to including the schema. Clone copies it explicitly, since the base clone does not
    ''' carry this field over.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' Hooked after InitClass, so adding the initial table does not trigger a re-bind. Later
        ' table removals refresh the cached field.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The False argument tells the base not to build the schema, because the two branches
        ' below do that themselves.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' For binary data the base has already restored the tables. Only the table field is
            ' refreshed, and the table's column fields were re-bound by its own serialization
            ' constructor.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        Dim xtrSchema As New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema))
        ' DTD processing is turned off on the schema reader before the schema string is parsed.
        xtrSchema.DtdProcessing = System.Xml.DtdProcessing.Prohibit
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ' Reads the schema into a plain DataSet first, so its table can be re-created as the
            ' typed table before merging.
            ds.ReadXmlSchema(xtrSchema)
            If (Not (ds.Tables("MRS_Config")) Is Nothing) Then
                Me.Tables.Add(New clsDbMRS_Config.clsDtMRS_Config(ds.Tables("MRS_Config")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add brings the schema's columns into the typed table
            ' that was added empty just above. InitVars then binds the column fields to them.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Without an included schema, the schema is read straight into this DataSet.
            Me.ReadXmlSchema(xtrSchema)
        End If
        ' Loads the row data only after the schema exists, so values have columns to land in.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property MRS_Config() As clsDbMRS_Config.clsDtMRS_Config
        Get
            Return Me.dtMRS_Config
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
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
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As clsDsMRS_Config = CType(MyBase.Clone, clsDsMRS_Config)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False here and in the two methods below keeps the designer from persisting the
        ' tables and relations, since InitClass recreates them.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' Mirrors the deserialization constructor. With a schema in the XML, everything is cleared
        ' by Reset and rebuilt from a temporary DataSet. Otherwise the XML is read into the
        ' existing schema.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("MRS_Config")) Is Nothing) Then
                Me.Tables.Add(New clsDbMRS_Config.clsDtMRS_Config(ds.Tables("MRS_Config")))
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
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinding is needed so the reader starts at the beginning of the schema just written,
        ' not at the end of the stream.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' If no table of that name exists the field becomes Nothing, and the initTable check below
        ' skips the column binding.
        Me.dtMRS_Config = CType(Me.Tables("MRS_Config"), clsDbMRS_Config.clsDtMRS_Config)
        If (initTable = True) Then
            If (Not (Me.dtMRS_Config) Is Nothing) Then
                Me.dtMRS_Config.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "MRS_Config"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/MRS_Config.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtMRS_Config = New clsDbMRS_Config.clsDtMRS_Config()
        Me.Tables.Add(Me.dtMRS_Config)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeMRS_Config() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals re-bind. An added table is not picked up until another InitVars call.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsMRS_Config = New clsDsMRS_Config()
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
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Streams of different length cannot match, so the byte loop runs only when
                    ' the lengths are equal.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Advances both streams while their bytes agree. Reaching the end of s1
                        ' means every byte matched.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            ' An identical schema is already in the set, so nothing is added.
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

    ''' <summary>
    ''' Declares a DataSet-level delegate type with the same signature as the table's. The table's
    ''' events use its own nested delegate.
    ''' </summary>
    Public Delegate Sub MRS_ConfigRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbMRS_Config.clsDtMRS_ConfigRowChangeEventArgs)

End Class
