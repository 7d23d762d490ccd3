' Filters rows of an in-memory item-class table and defines the strongly typed table, row and
' event-argument types that the filter works on. The two shared lookup methods turn a list of
' SqlParameter name/value pairs into one DataTable.Select filter expression, and each pair becomes
' an equality test. LookupDataRowFromTable returns the first match, and LookupDataTableFromTable
' copies all matches into a new typed table. The typed table builds or re-binds its fifteen cached
' DataColumn fields, and the row type reads and writes through those fields. Row change and delete
' notifications are re-raised as typed events that carry clsDtDORREZO_ItemClassRowChangeEventArgs.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend Class clsDbDORREZO_ItemClass

#Region " Class Methods "

#Region " LookupDataRowFromTable() "

    ''' <summary>
    ''' Returns the first row of dtTable that matches every parameter, or Nothing when none match.
    ''' Parameters are combined with AND, so with no parameters the filter is the empty string and
    ''' Select returns all rows, which makes the first row of the table the result. No sort is
    ''' passed to Select, so "first" means the first row in Select's default order.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtDORREZO_ItemClass, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrDORREZO_ItemClass

        Dim adrRows() As clsDrDORREZO_ItemClass

        ' Holds one "Field = literal" clause per parameter. The field name is the parameter name
        ' with its leading '@' removed.
        Dim lstFilterParts As New List(Of String)

        Try

            ' Worked example: @ItemLookupCode = "A'B" and @ClassType = 3 become the clauses
            ' ItemLookupCode = 'A''B' and ClassType = 3. They are then joined as "ItemLookupCode =
            ' 'A''B' AND ClassType = 3".
            For Each sprParam As SqlParameter In aspParams

                ' Only append field name and value.
                If Not sprParam.ParameterName.StartsWith("@"c) Then
                    ' Substring(1) below strips exactly one character, so a name without '@' would
                    ' lose the first letter of the field name. It is rejected here instead.
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprParam.ParameterName)
                End If
                ' String values are quoted, and each embedded single quote is doubled, so the
                ' expression parser reads it as a literal quote and not as the end of the string.
                If TypeOf sprParam.Value Is String Then
                    lstFilterParts.Add( _
                     sprParam.ParameterName.Substring(1) + " = '" + _
                     CType(sprParam.Value, String).Replace("'", "''") + "'")
                ElseIf TypeOf sprParam.Value Is Boolean Then
                    ' Booleans are written as the quoted text of CStr, for example
                    ' UseComponentPrice = 'True'.
                    lstFilterParts.Add( _
                     sprParam.ParameterName.Substring(1) + " = '" + _
                     CStr(CType(sprParam.Value, Boolean)) + "'")
                ElseIf TypeOf sprParam.Value Is Date Then
                    ' The DateTimeFormatInfo of the invariant culture is passed as the format
                    ' provider, so the {0} date is rendered with the invariant pattern whatever
                    ' the current culture is. The # delimiters mark it as a date literal in the
                    ' filter expression.
                    lstFilterParts.Add(String.Format( _
                     System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     sprParam.ParameterName.Substring(1) + " = #{0}#", sprParam.Value))
                ElseIf IsNumeric(sprParam.Value) Then
                    ' Numbers are formatted with invariant number formatting, so a value of 1.5 is
                    ' written as 1.5 and never with a culture-specific decimal comma.
                    lstFilterParts.Add(String.Format( _
                     System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     sprParam.ParameterName.Substring(1) + " = {0}", sprParam.Value))
                Else
                    ' Any other value type ends the lookup. This includes DBNull, for which
                    ' IsNumeric is False. The exception is caught below and wrapped with the
                    ' method name.
                    Throw New ApplicationException( _
                     "Cannot select by data type '" + sprParam.Value.GetType.ToString() + _
                     "' on field [" + sprParam.ParameterName.Substring(1) + "]")
                End If

            Next
            ' The array returned by Select can be cast to the typed row array because of the
            ' GetRowType override further down. If that override is removed, this cast fails at
            ' run time.
            adrRows = CType(dtTable.Select(String.Join(" AND ", lstFilterParts.ToArray())), clsDrDORREZO_ItemClass())

            ' FAIL: no row returned.
            If adrRows Is Nothing OrElse adrRows.Length = 0 Then
                ' No match is reported as Nothing rather than as an exception, so callers must
                ' test the result before using it.
                Return Nothing
            End If

            Return adrRows(0)

        Catch exThread As System.Threading.ThreadAbortException
            ' Thread-Abort, let it run.
            Throw

        Catch ex As Exception
            ' Wraps every failure, including the ApplicationExceptions raised in the loop above.
            ' The original exception is kept as InnerException, and its message is appended after
            ' the method and table prefix.
            Throw New ApplicationException( _
             "clsDbDORREZO_ItemClass.LookupDataRowFromTable: Error filtering data in table ""DORREZO_ItemClass"": " + _
             ex.Message, ex)

        End Try

    End Function

#End Region

#Region " LookupDataTableFromTable() "

    ''' <summary>
    ''' Returns a new typed table that holds copies of every row of dtTable matching all the
    ''' parameters. It builds the same AND-joined filter as LookupDataRowFromTable. With no matches
    ''' the result is an empty table, never Nothing. With no parameters, every row is copied.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtDORREZO_ItemClass, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_ItemClass

        Dim dtResults As clsDtDORREZO_ItemClass

        Dim adrRows() As clsDrDORREZO_ItemClass

        Dim lstFilterParts As New List(Of String)

        Try
            ' The parameterless constructor runs InitClass, so the result table already has all
            ' fifteen columns. ImportRow needs those columns to copy values into.
            dtResults = New clsDtDORREZO_ItemClass()

            For Each sprParam As SqlParameter In aspParams

                ' Only append field name and value.
                If Not sprParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sprParam.ParameterName)
                End If
                If TypeOf sprParam.Value Is String Then
                    lstFilterParts.Add( _
                     sprParam.ParameterName.Substring(1) + " = '" + _
                     CType(sprParam.Value, String).Replace("'", "''") + "'")
                ElseIf TypeOf sprParam.Value Is Boolean Then
                    lstFilterParts.Add( _
                     sprParam.ParameterName.Substring(1) + " = '" + _
                     CStr(CType(sprParam.Value, Boolean)) + "'")
                ElseIf TypeOf sprParam.Value Is Date Then
                    lstFilterParts.Add(String.Format( _
                     System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     sprParam.ParameterName.Substring(1) + " = #{0}#", sprParam.Value))
                ElseIf IsNumeric(sprParam.Value) Then
                    lstFilterParts.Add(String.Format( _
                     System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     sprParam.ParameterName.Substring(1) + " = {0}", sprParam.Value))
                Else
                    Throw New ApplicationException( _
                     "Cannot select by data type '" + sprParam.Value.GetType.ToString() + _
                     "' on field [" + sprParam.ParameterName.Substring(1) + "]")
                End If

            Next
            ' The typed-array cast depends on GetRowType, just as in LookupDataRowFromTable.
            adrRows = CType(dtTable.Select(String.Join(" AND ", lstFilterParts.ToArray())), clsDrDORREZO_ItemClass())

            If Not adrRows Is Nothing Then
                For Each drRow As clsDrDORREZO_ItemClass In adrRows
                    ' ImportRow copies the row's values and its RowState into dtResults. The
                    ' returned table is separate from dtTable, so edits to it do not change the
                    ' source rows.
                    dtResults.ImportRow(drRow)
                Next
            End If

        Catch exThread As System.Threading.ThreadAbortException
            ' Thread-Abort, let it run.
            Throw

        Catch ex As Exception
            ' As in LookupDataRowFromTable, every failure is rethrown wrapped. Because of that,
            ' the Return below is reached only on success.
            Throw New ApplicationException( _
             "clsDbDORREZO_ItemClass.LookupDataTableFromTable: Error filtering data in table ""DORREZO_ItemClass"": " + _
             ex.Message, ex)

        End Try

        Return dtResults

    End Function

#End Region

#End Region

#Region " clsDtDORREZO_ItemClass "

    ''' <summary>
    ''' Typed table for the DORREZO_ItemClass columns. The column fields are cached so the row
    ''' accessors avoid a lookup by name on each access.
    ''' </summary>
    Friend Class clsDtDORREZO_ItemClass
        Inherits TypedTableBase(Of clsDrDORREZO_ItemClass)

        ''' <summary>
        ''' The column fields are filled either by InitClass (new table) or by InitVars (clone or
        ''' deserialized table). Each row's typed properties read these fields on every access.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcItemLookupCode As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcDimensions As DataColumn
        Private m_dcTitle1 As DataColumn
        Private m_dcTitle2 As DataColumn
        Private m_dcTitle3 As DataColumn
        Private m_dcClassType As DataColumn
        Private m_dcUseComponentPrice As DataColumn
        Private m_dcAttribLookupCode As DataColumn
        Private m_dcAttribDim As DataColumn
        Private m_dcAttributes As DataColumn
        Private m_dcAttribute1 As DataColumn
        Private m_dcAttribute2 As DataColumn
        Private m_dcAttribute3 As DataColumn

        ''' <summary>
        ''' These four typed events are raised by the On* overrides below, each one after the base
        ''' DataTable event for the same change.
        ''' </summary>
        Public Event DORREZO_ItemClassRowChanging As DORREZO_ItemClassRowChangeEventHandler
        Public Event DORREZO_ItemClassRowChanged As DORREZO_ItemClassRowChangeEventHandler
        Public Event DORREZO_ItemClassRowDeleting As DORREZO_ItemClassRowChangeEventHandler
        Public Event DORREZO_ItemClassRowDeleted As DORREZO_ItemClassRowChangeEventHandler

        Public Delegate Sub DORREZO_ItemClassRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtDORREZO_ItemClassRowChangeEventArgs)

        Public Sub New()
            Me.TableName = "DORREZO_ItemClass"
            ' InitClass adds all columns between BeginInit and EndInit, the table's initialization
            ' bracket.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level metadata from an existing table. CaseSensitive, Locale and
        ''' Namespace are copied only when they differ from the owning DataSet's values, so table
        ''' must belong to a DataSet. No columns are added and the column fields stay unset, so
        ''' InitVars must run once columns exist before the typed accessors are used.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            Me.TableName = table.TableName
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores the columns from serialized data. InitVars then re-binds
        ''' the cached column fields to those restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
         ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property ItemLookupCodeColumn() As DataColumn
            Get
                Return m_dcItemLookupCode
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return m_dcDescription
            End Get
        End Property

        Public ReadOnly Property DimensionsColumn() As DataColumn
            Get
                Return m_dcDimensions
            End Get
        End Property

        Public ReadOnly Property Title1Column() As DataColumn
            Get
                Return m_dcTitle1
            End Get
        End Property

        Public ReadOnly Property Title2Column() As DataColumn
            Get
                Return m_dcTitle2
            End Get
        End Property

        Public ReadOnly Property Title3Column() As DataColumn
            Get
                Return m_dcTitle3
            End Get
        End Property

        Public ReadOnly Property ClassTypeColumn() As DataColumn
            Get
                Return m_dcClassType
            End Get
        End Property

        Public ReadOnly Property UseComponentPriceColumn() As DataColumn
            Get
                Return m_dcUseComponentPrice
            End Get
        End Property

        Public ReadOnly Property AttribLookupCodeColumn() As DataColumn
            Get
                Return m_dcAttribLookupCode
            End Get
        End Property

        Public ReadOnly Property AttribDimColumn() As DataColumn
            Get
                Return m_dcAttribDim
            End Get
        End Property

        Public ReadOnly Property AttributesColumn() As DataColumn
            Get
                Return m_dcAttributes
            End Get
        End Property

        Public ReadOnly Property Attribute1Column() As DataColumn
            Get
                Return m_dcAttribute1
            End Get
        End Property

        Public ReadOnly Property Attribute2Column() As DataColumn
            Get
                Return m_dcAttribute2
            End Get
        End Property

        Public ReadOnly Property Attribute3Column() As DataColumn
            Get
                Return m_dcAttribute3
            End Get
        End Property

        ''' <summary>
        ''' Count of rows in Rows, including any that are marked Deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrDORREZO_ItemClass
            Get
                ' The cast succeeds because NewRowFromBuilder makes every row of this table a
                ' clsDrDORREZO_ItemClass. An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), clsDrDORREZO_ItemClass)
            End Get
        End Property

        Public Overloads Sub AddDORREZO_ItemClassRow(ByVal row As clsDrDORREZO_ItemClass)
            ' The row must have been created by this table, for example with
            ' NewDORREZO_ItemClassRow. Every column must hold a value, because InitClass sets
            ' AllowDBNull = False on all columns.
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds, fills and appends a row in one call, then returns the new row.
        ''' </summary>
        Public Overloads Function AddDORREZO_ItemClassRow(ByVal ID As Integer, ByVal ItemLookupCode As String, _
         ByVal Description As String, ByVal Dimensions As Short, ByVal Title1 As String, _
         ByVal Title2 As String, ByVal Title3 As String, ByVal ClassType As Short, _
         ByVal UseComponentPrice As Boolean, ByVal AttribLookupCode As String, ByVal AttribDim As Short, _
         ByVal Attributes As Short, ByVal Attribute1 As String, ByVal Attribute2 As String, _
         ByVal Attribute3 As String) As clsDrDORREZO_ItemClass
            Dim rowDORREZO_ItemClass As clsDrDORREZO_ItemClass = CType(Me.NewRow(), clsDrDORREZO_ItemClass)
            ' ItemArray assigns values by position, so element 0 goes to ID and element 8 to
            ' UseComponentPrice. The order of this array must stay the same as the order of the
            ' Columns.Add calls in InitClass.
            Dim columnValuesArray() As Object = New Object() {ID, ItemLookupCode, Description, Dimensions, _
             Title1, Title2, Title3, ClassType, UseComponentPrice, AttribLookupCode, AttribDim, Attributes, _
             Attribute1, Attribute2, Attribute3}
            rowDORREZO_ItemClass.ItemArray = columnValuesArray
            ' Rows.Add raises the changing and changed events, and therefore the typed events,
            ' with DataRowAction.Add.
            Me.Rows.Add(rowDORREZO_ItemClass)
            Return rowDORREZO_ItemClass
        End Function

        Public Overrides Function Clone() As DataTable
            ' The base Clone gets its new instance through CreateInstance, so the result is this
            ' typed table and the cast holds.
            Dim cln As clsDtDORREZO_ItemClass = CType(MyBase.Clone(), clsDtDORREZO_ItemClass)
            ' Points the clone's cached column fields at the clone's own columns. Without this
            ' call they would not refer to the clone's Columns collection.
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' DataTable calls this when it needs a fresh table of the same kind, for example from
        ''' Clone, so copies stay typed.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtDORREZO_ItemClass()
        End Function

        ''' <summary>
        ''' Looks each column up by name in the current Columns collection. A name that is not
        ''' present leaves its field as Nothing, and the typed row property for that column then
        ''' fails on use.
        ''' </summary>
        Friend Sub InitVars()
            m_dcID = Me.Columns("ID")
            m_dcItemLookupCode = Me.Columns("ItemLookupCode")
            m_dcDescription = Me.Columns("Description")
            m_dcDimensions = Me.Columns("Dimensions")
            m_dcTitle1 = Me.Columns("Title1")
            m_dcTitle2 = Me.Columns("Title2")
            m_dcTitle3 = Me.Columns("Title3")
            m_dcClassType = Me.Columns("ClassType")
            m_dcUseComponentPrice = Me.Columns("UseComponentPrice")
            m_dcAttribLookupCode = Me.Columns("AttribLookupCode")
            m_dcAttribDim = Me.Columns("AttribDim")
            m_dcAttributes = Me.Columns("Attributes")
            m_dcAttribute1 = Me.Columns("Attribute1")
            m_dcAttribute2 = Me.Columns("Attribute2")
            m_dcAttribute3 = Me.Columns("Attribute3")
        End Sub

        ''' <summary>
        ''' The order of the Columns.Add calls sets the positions that AddDORREZO_ItemClassRow
        ''' relies on.
        ''' </summary>
        Private Sub InitClass()
            ' Every column is created with no expression and MappingType.Element, and every column
            ' disallows DBNull. A row is therefore rejected on Rows.Add unless all fifteen values
            ' are set.
            m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            m_dcID.AllowDBNull = False
            Me.Columns.Add(m_dcID)
            m_dcItemLookupCode = New DataColumn("ItemLookupCode", GetType(String), Nothing, MappingType.Element)
            m_dcItemLookupCode.AllowDBNull = False
            Me.Columns.Add(m_dcItemLookupCode)
            m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
            m_dcDescription.AllowDBNull = False
            Me.Columns.Add(m_dcDescription)
            m_dcDimensions = New DataColumn("Dimensions", GetType(Short), Nothing, MappingType.Element)
            m_dcDimensions.AllowDBNull = False
            Me.Columns.Add(m_dcDimensions)
            m_dcTitle1 = New DataColumn("Title1", GetType(String), Nothing, MappingType.Element)
            m_dcTitle1.AllowDBNull = False
            Me.Columns.Add(m_dcTitle1)
            m_dcTitle2 = New DataColumn("Title2", GetType(String), Nothing, MappingType.Element)
            m_dcTitle2.AllowDBNull = False
            Me.Columns.Add(m_dcTitle2)
            m_dcTitle3 = New DataColumn("Title3", GetType(String), Nothing, MappingType.Element)
            m_dcTitle3.AllowDBNull = False
            Me.Columns.Add(m_dcTitle3)
            m_dcClassType = New DataColumn("ClassType", GetType(Short), Nothing, MappingType.Element)
            m_dcClassType.AllowDBNull = False
            Me.Columns.Add(m_dcClassType)
            m_dcUseComponentPrice = New DataColumn("UseComponentPrice", GetType(Boolean), Nothing, MappingType.Element)
            m_dcUseComponentPrice.AllowDBNull = False
            Me.Columns.Add(m_dcUseComponentPrice)
            m_dcAttribLookupCode = New DataColumn("AttribLookupCode", GetType(String), Nothing, MappingType.Element)
            m_dcAttribLookupCode.AllowDBNull = False
            Me.Columns.Add(m_dcAttribLookupCode)
            m_dcAttribDim = New DataColumn("AttribDim", GetType(Short), Nothing, MappingType.Element)
            m_dcAttribDim.AllowDBNull = False
            Me.Columns.Add(m_dcAttribDim)
            m_dcAttributes = New DataColumn("Attributes", GetType(Short), Nothing, MappingType.Element)
            m_dcAttributes.AllowDBNull = False
            Me.Columns.Add(m_dcAttributes)
            m_dcAttribute1 = New DataColumn("Attribute1", GetType(String), Nothing, MappingType.Element)
            m_dcAttribute1.AllowDBNull = False
            Me.Columns.Add(m_dcAttribute1)
            m_dcAttribute2 = New DataColumn("Attribute2", GetType(String), Nothing, MappingType.Element)
            m_dcAttribute2.AllowDBNull = False
            Me.Columns.Add(m_dcAttribute2)
            m_dcAttribute3 = New DataColumn("Attribute3", GetType(String), Nothing, MappingType.Element)
            m_dcAttribute3.AllowDBNull = False
            Me.Columns.Add(m_dcAttribute3)
        End Sub

        Public Function NewDORREZO_ItemClassRow() As clsDrDORREZO_ItemClass
            ' Returns a detached row of the typed class. Its values are unset, so each column must
            ' be assigned before the row is passed to AddDORREZO_ItemClassRow.
            Return CType(Me.NewRow(), clsDrDORREZO_ItemClass)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' This makes NewRow, Rows and Select hand back clsDrDORREZO_ItemClass instances, which
            ' the casts throughout this file depend on.
            Return New clsDrDORREZO_ItemClass(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type to create its row arrays, which is what lets Select
            ' results be cast to clsDrDORREZO_ItemClass().
            Return GetType(clsDrDORREZO_ItemClass)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handler runs first, so plain RowChanged subscribers see the change before
            ' DORREZO_ItemClassRowChanged subscribers do. The same order holds in the three
            ' overrides below.
            MyBase.OnRowChanged(e)
            ' e.Row is cast to the typed row, and e.Action (for example Add or Change) is passed
            ' on unchanged.
            RaiseEvent DORREZO_ItemClassRowChanged(Me, New clsDtDORREZO_ItemClassRowChangeEventArgs(CType(e.Row, clsDrDORREZO_ItemClass), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent DORREZO_ItemClassRowChanging(Me, New clsDtDORREZO_ItemClassRowChangeEventArgs(CType(e.Row, clsDrDORREZO_ItemClass), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent DORREZO_ItemClassRowDeleted(Me, New clsDtDORREZO_ItemClassRowChangeEventArgs(CType(e.Row, clsDrDORREZO_ItemClass), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent DORREZO_ItemClassRowDeleting(Me, New clsDtDORREZO_ItemClassRowChangeEventArgs(CType(e.Row, clsDrDORREZO_ItemClass), e.Action))
        End Sub

        Public Sub RemoveDORREZO_ItemClassRow(ByVal row As clsDrDORREZO_ItemClass)
            ' Rows.Remove takes the row out of the collection entirely, so it does not stay in the
            ' table with RowState Deleted the way it would after Delete.
            Me.Rows.Remove(row)
        End Sub

    End Class ' clsDtDORREZO_ItemClass

#End Region

#Region " clsDrDORREZO_ItemClass "

    ''' <summary>
    ''' Typed row: each property reads or writes one column through the column objects cached on its
    ''' owning table.
    ''' </summary>
    Friend Class clsDrDORREZO_ItemClass
        Inherits DataRow

        ''' <summary>
        ''' Owning table as its typed class, set once in the constructor. The properties use it to
        ''' reach the cached column fields.
        ''' </summary>
        Private m_dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Me.Table is set by the DataRowBuilder. The cast holds because only
            ' clsDtDORREZO_ItemClass.NewRowFromBuilder creates these rows.
            m_dtDORREZO_ItemClass = CType(Me.Table, clsDtDORREZO_ItemClass)
        End Sub

        Public Property ID() As Integer
            Get
                ' Getters convert the stored object with CInt, CStr, CShort or CBool. A column
                ' that still holds DBNull, as in a fresh row from NewRow before assignment, makes
                ' the conversion throw instead of returning a default.
                Return CInt(Me(m_dtDORREZO_ItemClass.IDColumn))
            End Get
            Set(ByVal value As Integer)
                ' Writing through the DataRow indexer goes through the table's change pipeline, so
                ' for an attached row it raises the row-changing and row-changed events.
                Me(m_dtDORREZO_ItemClass.IDColumn) = value
            End Set
        End Property

        Public Property ItemLookupCode() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.ItemLookupCodeColumn))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.ItemLookupCodeColumn) = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.DescriptionColumn))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.DescriptionColumn) = value
            End Set
        End Property

        Public Property Dimensions() As Short
            Get
                ' Dimensions, ClassType, AttribDim and Attributes are Short columns, so their
                ' values must fit in the Short range.
                Return CShort(Me(m_dtDORREZO_ItemClass.DimensionsColumn))
            End Get
            Set(ByVal value As Short)
                Me(m_dtDORREZO_ItemClass.DimensionsColumn) = value
            End Set
        End Property

        Public Property Title1() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.Title1Column))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.Title1Column) = value
            End Set
        End Property

        Public Property Title2() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.Title2Column))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.Title2Column) = value
            End Set
        End Property

        Public Property Title3() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.Title3Column))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.Title3Column) = value
            End Set
        End Property

        Public Property ClassType() As Short
            Get
                Return CShort(Me(m_dtDORREZO_ItemClass.ClassTypeColumn))
            End Get
            Set(ByVal value As Short)
                Me(m_dtDORREZO_ItemClass.ClassTypeColumn) = value
            End Set
        End Property

        Public Property UseComponentPrice() As Boolean
            Get
                ' UseComponentPrice is the only Boolean column. It is also what the filter methods
                ' above compare against a quoted 'True' or 'False'.
                Return CBool(Me(m_dtDORREZO_ItemClass.UseComponentPriceColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(m_dtDORREZO_ItemClass.UseComponentPriceColumn) = value
            End Set
        End Property

        Public Property AttribLookupCode() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.AttribLookupCodeColumn))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.AttribLookupCodeColumn) = value
            End Set
        End Property

        Public Property AttribDim() As Short
            Get
                Return CShort(Me(m_dtDORREZO_ItemClass.AttribDimColumn))
            End Get
            Set(ByVal value As Short)
                Me(m_dtDORREZO_ItemClass.AttribDimColumn) = value
            End Set
        End Property

        Public Property Attributes() As Short
            Get
                Return CShort(Me(m_dtDORREZO_ItemClass.AttributesColumn))
            End Get
            Set(ByVal value As Short)
                Me(m_dtDORREZO_ItemClass.AttributesColumn) = value
            End Set
        End Property

        Public Property Attribute1() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.Attribute1Column))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.Attribute1Column) = value
            End Set
        End Property

        Public Property Attribute2() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.Attribute2Column))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.Attribute2Column) = value
            End Set
        End Property

        Public Property Attribute3() As String
            Get
                Return CStr(Me(m_dtDORREZO_ItemClass.Attribute3Column))
            End Get
            Set(ByVal value As String)
                Me(m_dtDORREZO_ItemClass.Attribute3Column) = value
            End Set
        End Property

    End Class ' clsDrDORREZO_ItemClass

#End Region

#Region " clsDtDORREZO_ItemClassRowChangeEventArgs "

    ''' <summary>
    ''' Carries the typed row and the DataRowAction for the typed row change events of
    ''' clsDtDORREZO_ItemClass.
    ''' </summary>
    Friend Class clsDtDORREZO_ItemClassRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The row and action are stored at construction and exposed only through read-only
        ''' properties, so handlers cannot replace them.
        ''' </summary>
        Private eventRow As clsDrDORREZO_ItemClass

        ''' <summary>
        ''' Copied from the DataRowChangeEventArgs of the underlying table event, for example Add,
        ''' Change or Delete.
        ''' </summary>
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrDORREZO_ItemClass, ByVal action As DataRowAction)
            eventRow = row
            eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrDORREZO_ItemClass
            Get
                Return eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return eventAction
            End Get
        End Property

    End Class ' clsDtDORREZO_ItemClassRowChangeEventArgs

#End Region

End Class ' clsDbDORREZO_ItemClass
