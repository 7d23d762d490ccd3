' Filters an in-memory item-class table by caller-supplied column values, and defines the strongly
' typed table and row classes that hold that data. LookupDataTableFromTable turns each
' SqlParameter into one equality term of a DataTable filter expression, runs it through Select on
' a clsDtItemClass, and copies every match into a fresh clsDtItemClass. clsDtItemClass builds the
' 22 columns and caches them in fields that clsDrItemClass reads and writes through its typed
' properties. Row creation goes through NewRowFromBuilder, so rows the table makes are
' clsDrItemClass instances. After cloning or deserialization, InitVars must run to rebind the
' cached column fields by name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.Threading

Imports Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbItemClass

#Region "LookupDataTableFromTable"
  Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtItemClass, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClass

    Try

      ' Return value
      Dim dtReturn As New clsDtItemClass()

      ' Dynamically construct the filter expression based on the parameters provided...
      Dim lsFilterExp As New List(Of String)
      ' Branch order matters: String is tested before IsNumeric, so a numeric-looking string such
      ' as "42" is still quoted as text rather than emitted as a bare number.
      For Each sp As SqlParameter In aspParams
        ' Enforce parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          ' Validation errors thrown here are caught by the general handler at the end and
          ' rewrapped with the method prefix.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ElseIf TypeOf (sp.Value) Is String Then
          ' Single quotes are doubled so the value stays one literal; for example O'Brien on
          ' "@Description" yields Description = 'O''Brien'.
          lsFilterExp.Add(sp.ParameterName.Substring(1) & " = '" & CStr(sp.Value).Replace("'", "''") & "'")
        ElseIf TypeOf (sp.Value) Is Boolean Then
          ' CStr of a Boolean gives "True" or "False", so True on "@UseComponentPrice" yields
          ' UseComponentPrice = 'True', which the expression engine converts when comparing
          ' against the Boolean column.
          lsFilterExp.Add(sp.ParameterName.Substring(1) & " = '" & CStr(CBool(sp.Value)) & "'")
        ElseIf (TypeOf (sp.Value) Is Date) Then
          ' The invariant DateTimeFormatInfo is passed as the format provider, so the date text
          ' inside the # delimiters uses the invariant month/day/year layout whatever the current
          ' thread culture is.
          lsFilterExp.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
        ElseIf (IsNumeric(sp.Value)) Then
          ' Numbers are formatted with the invariant NumberFormatInfo, so a Decimal 12.5 on
          ' "@Price" becomes Price = 12.5 even where the current culture writes 12,5, which the
          ' expression parser would not read as one number.
          lsFilterExp.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sp.ParameterName.Substring(1) & " = {0}", sp.Value))
        Else
          ' Reached for any value that matched none of the branches above, such as DBNull.Value. A
          ' Nothing value also lands here; its GetType call then fails, and the outer handler
          ' wraps that failure the same way.
          Throw New ApplicationException("Cannot select by data type '" & sp.Value.GetType.ToString() & "' on field [" & sp.ParameterName.Substring(1) & "]")
        End If
      Next

      ' The array cast succeeds because, for a typed table, Select builds its result array using
      ' the row type reported by GetRowType, which is clsDrItemClass. An unknown column name or an
      ' incompatible comparison in the filter raises here and is rewrapped below.
      Dim foundRows As clsDrItemClass() = CType(dtTable.Select(String.Join(" AND ", lsFilterExp.ToArray())), clsDrItemClass())

      If Not foundRows Is Nothing Then
        For Each fr As clsDrItemClass In foundRows
          ' ImportRow copies the values together with the row state into dtReturn, leaving the
          ' source row attached to dtTable.
          dtReturn.ImportRow(fr)
        Next
      End If

      ' When nothing matches, the result has the full schema but no rows.
      Return dtReturn

    Catch ex As ThreadAbortException
      ' Rethrown unchanged so thread aborts are not turned into filtering errors by the wrapper
      ' below.
      Throw

    Catch ex As Exception
      ' Every other failure, including the parameter checks above, surfaces as
      ' ApplicationException, with the original kept as InnerException.
      Throw New ApplicationException("clsDbItemClass.LookupDataTableFromTable: Error filtering data in table ""ItemClass"": " & ex.Message, ex)
    End Try

  End Function
#End Region ' LookupDataTableFromTable

#Region "clsDtItemClass"
  ''' <summary>
  ''' Typed table for the item-class data: it owns the column definitions, caches each DataColumn in
  ''' a field for typed access by clsDrItemClass, and forwards the base row events as typed events.
  ''' </summary>
  Friend Class clsDtItemClass
    Inherits TypedTableBase(Of clsDrItemClass)

    ''' <summary>
    ''' Cached column references. InitClass creates them on a fresh table, and InitVars rebinds them
    ''' by name after cloning or deserialization; they stay Nothing if neither has run.
    ''' </summary>
    Private m_dcID As DataColumn
    Private m_dcDescription As DataColumn
    Private m_dcDimensions As DataColumn
    Private m_dcTitle1 As DataColumn
    Private m_dcTitle2 As DataColumn
    Private m_dcTitle3 As DataColumn
    Private m_dcClassType As DataColumn
    Private m_dcDBTimeStamp As DataColumn
    Private m_dcUseComponentPrice As DataColumn
    Private m_dcHQID As DataColumn
    Private m_dcItemLookupCode As DataColumn
    Private m_dcNotes As DataColumn
    Private m_dcDepartmentID As DataColumn
    Private m_dcCategoryID As DataColumn
    Private m_dcPrice As DataColumn
    Private m_dcCost As DataColumn
    Private m_dcSupplierID As DataColumn
    Private m_dcBarcodeFormat As DataColumn
    Private m_dcSubDescription1 As DataColumn
    Private m_dcSubDescription2 As DataColumn
    Private m_dcSubDescription3 As DataColumn
    Private m_dcTaxID As DataColumn

    ''' <summary>
    ''' Builds a complete, empty table. BeginInit and EndInit bracket the column setup so the table
    ''' stays in initialization mode while the columns are added.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "ItemClass"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies only naming and settings from another table, not its columns or rows. CaseSensitive,
    ''' Locale and Namespace are copied only where they differ from the owning DataSet's values. The
    ''' source table must belong to a DataSet, because table.DataSet is dereferenced without a
    ''' check.
    ''' </summary>
    Friend Sub New(ByVal table As DataTable)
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
    ''' The base constructor restores the columns from the serialized data, so InitVars only has to
    ''' look them up by name and refill the cached fields.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

#Region "Schema"
    ''' <summary>
    ''' Each ...Column property returns its cached field, which the row properties use as the
    ''' indexer key.
    ''' </summary>
    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return Me.m_dcID
      End Get
    End Property

    Public ReadOnly Property DescriptionColumn() As DataColumn
      Get
        Return Me.m_dcDescription
      End Get
    End Property

    Public ReadOnly Property DimensionsColumn() As DataColumn
      Get
        Return Me.m_dcDimensions
      End Get
    End Property

    Public ReadOnly Property Title1Column() As DataColumn
      Get
        Return Me.m_dcTitle1
      End Get
    End Property

    Public ReadOnly Property Title2Column() As DataColumn
      Get
        Return Me.m_dcTitle2
      End Get
    End Property

    Public ReadOnly Property Title3Column() As DataColumn
      Get
        Return Me.m_dcTitle3
      End Get
    End Property

    Public ReadOnly Property ClassTypeColumn() As DataColumn
      Get
        Return Me.m_dcClassType
      End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return Me.m_dcDBTimeStamp
      End Get
    End Property

    Public ReadOnly Property UseComponentPriceColumn() As DataColumn
      Get
        Return Me.m_dcUseComponentPrice
      End Get
    End Property

    Public ReadOnly Property HQIDColumn() As DataColumn
      Get
        Return Me.m_dcHQID
      End Get
    End Property

    Public ReadOnly Property ItemLookupCodeColumn() As DataColumn
      Get
        Return Me.m_dcItemLookupCode
      End Get
    End Property

    Public ReadOnly Property NotesColumn() As DataColumn
      Get
        Return Me.m_dcNotes
      End Get
    End Property

    Public ReadOnly Property DepartmentIDColumn() As DataColumn
      Get
        Return Me.m_dcDepartmentID
      End Get
    End Property

    Public ReadOnly Property CategoryIDColumn() As DataColumn
      Get
        Return Me.m_dcCategoryID
      End Get
    End Property

    Public ReadOnly Property PriceColumn() As DataColumn
      Get
        Return Me.m_dcPrice
      End Get
    End Property

    Public ReadOnly Property CostColumn() As DataColumn
      Get
        Return Me.m_dcCost
      End Get
    End Property

    Public ReadOnly Property SupplierIDColumn() As DataColumn
      Get
        Return Me.m_dcSupplierID
      End Get
    End Property

    Public ReadOnly Property BarcodeFormatColumn() As DataColumn
      Get
        Return Me.m_dcBarcodeFormat
      End Get
    End Property

    Public ReadOnly Property SubDescription1Column() As DataColumn
      Get
        Return Me.m_dcSubDescription1
      End Get
    End Property

    Public ReadOnly Property SubDescription2Column() As DataColumn
      Get
        Return Me.m_dcSubDescription2
      End Get
    End Property

    Public ReadOnly Property SubDescription3Column() As DataColumn
      Get
        Return Me.m_dcSubDescription3
      End Get
    End Property

    Public ReadOnly Property TaxIDColumn() As DataColumn
      Get
        Return Me.m_dcTaxID
      End Get
    End Property
#End Region ' Schema

#Region "Rows-Collection"

    ''' <summary>
    ''' Counts every entry in the base Rows collection, which includes rows marked Deleted until
    ''' changes are accepted.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
      Get
        Return MyBase.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' Casts the row at that position. An out-of-range index raises from the base Rows collection.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrItemClass
      Get
        Return CType(MyBase.Rows(index), clsDrItemClass)
      End Get
    End Property

    ''' <summary>
    ''' Typed counterparts of the base row events, raised by the On... overrides further down.
    ''' </summary>
    Public Delegate Sub ItemClassRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtItemClassRowChangeEventArgs)

    Public Event ItemClassRowChanging As ItemClassRowChangeEventHandler
    Public Event ItemClassRowChanged As ItemClassRowChangeEventHandler
    Public Event ItemClassRowDeleting As ItemClassRowChangeEventHandler
    Public Event ItemClassRowDeleted As ItemClassRowChangeEventHandler

    ''' <summary>
    ''' The row must have been created by this table, for example through NewItemClassRow, and must
    ''' not already be in a table; Rows.Add raises otherwise.
    ''' </summary>
    Public Overloads Sub AddItemClassRow(ByVal row As clsDrItemClass)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Creates, fills and adds a row in one call. The argument list has no DBTimeStamp value
    ''' because that column accepts DBNull.
    ''' </summary>
    Public Overloads Function AddItemClassRow( _
               ByVal ID As Integer, _
               ByVal Description As String, _
               ByVal Dimensions As Short, _
               ByVal Title1 As String, _
               ByVal Title2 As String, _
               ByVal Title3 As String, _
               ByVal ClassType As Short, _
               ByVal UseComponentPrice As Boolean, _
               ByVal HQID As Integer, _
               ByVal ItemLookupCode As String, _
               ByVal Notes As String, _
               ByVal DepartmentID As Integer, _
               ByVal CategoryID As Integer, _
               ByVal Price As Decimal, _
               ByVal Cost As Decimal, _
               ByVal SupplierID As Integer, _
               ByVal BarcodeFormat As Short, _
               ByVal SubDescription1 As String, _
               ByVal SubDescription2 As String, _
               ByVal SubDescription3 As String, _
               ByVal TaxID As Integer _
             ) As clsDrItemClass

      Dim rowclsDrItemClass As clsDrItemClass = CType(Me.NewRow, clsDrItemClass)
      ' Values are positional and must follow the column order created by InitClass; for example
      ' Price is the 15th entry because it is the 15th column added. Reordering only one side
      ' moves values into the wrong columns or fails the type conversion.
      Dim columnValuesArray() As Object = New Object() _
      { _
        ID, _
        Description, _
        Dimensions, _
        Title1, _
        Title2, _
        Title3, _
        ClassType, _
        Nothing, _
        UseComponentPrice, _
        HQID, _
        ItemLookupCode, _
        Notes, _
        DepartmentID, _
        CategoryID, _
        Price, _
        Cost, _
        SupplierID, _
        BarcodeFormat, _
        SubDescription1, _
        SubDescription2, _
        SubDescription3, _
        TaxID _
      }

      ' Assigning ItemArray sets every value of the detached row at once. The Nothing entry in
      ' DBTimeStamp's position takes that column's default, which is DBNull because InitClass sets
      ' no DefaultValue.
      rowclsDrItemClass.ItemArray = columnValuesArray
      ' Adding raises the table's row changing and changed events. A Nothing passed for a string
      ' argument other than Notes also becomes DBNull, which those columns reject, so the call
      ' then fails.
      Me.Rows.Add(rowclsDrItemClass)
      Return rowclsDrItemClass

    End Function

    ''' <summary>
    ''' The base Clone creates the new instance through CreateInstance and copies the schema.
    ''' InitVars then rebinds the cached fields by name to the clone's own columns.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim cln As clsDtItemClass = CType(MyBase.Clone, clsDtItemClass)
      cln.InitVars()
      Return cln
    End Function

    ''' <summary>
    ''' Lets base operations such as Clone create a clsDtItemClass rather than a plain DataTable, so
    ''' the cast in Clone succeeds.
    ''' </summary>
    Protected Overrides Function CreateInstance() As DataTable
      Return New clsDtItemClass()
    End Function

    ''' <summary>
    ''' Looks up each column by name. A missing name leaves its field Nothing, and any row property
    ''' that uses it fails later, so these names must match the ones in InitClass.
    ''' </summary>
    Friend Sub InitVars()

      Me.m_dcID = MyBase.Columns("ID")
      Me.m_dcDescription = MyBase.Columns("Description")
      Me.m_dcDimensions = MyBase.Columns("Dimensions")
      Me.m_dcTitle1 = MyBase.Columns("Title1")
      Me.m_dcTitle2 = MyBase.Columns("Title2")
      Me.m_dcTitle3 = MyBase.Columns("Title3")
      Me.m_dcClassType = MyBase.Columns("ClassType")
      Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
      Me.m_dcUseComponentPrice = MyBase.Columns("UseComponentPrice")
      Me.m_dcHQID = MyBase.Columns("HQID")
      Me.m_dcItemLookupCode = MyBase.Columns("ItemLookupCode")
      Me.m_dcNotes = MyBase.Columns("Notes")
      Me.m_dcDepartmentID = MyBase.Columns("DepartmentID")
      Me.m_dcCategoryID = MyBase.Columns("CategoryID")
      Me.m_dcPrice = MyBase.Columns("Price")
      Me.m_dcCost = MyBase.Columns("Cost")
      Me.m_dcSupplierID = MyBase.Columns("SupplierID")
      Me.m_dcBarcodeFormat = MyBase.Columns("BarcodeFormat")
      Me.m_dcSubDescription1 = MyBase.Columns("SubDescription1")
      Me.m_dcSubDescription2 = MyBase.Columns("SubDescription2")
      Me.m_dcSubDescription3 = MyBase.Columns("SubDescription3")
      Me.m_dcTaxID = MyBase.Columns("TaxID")

    End Sub

    ''' <summary>
    ''' Creates the columns in the order that the value array in AddItemClassRow relies on. Only
    ''' DBTimeStamp and Notes allow DBNull, and they are the columns whose row properties have
    ''' Is...Null and Set...Null helpers.
    ''' </summary>
    Private Sub InitClass()

      Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
      Me.m_dcID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcID)

      Me.m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
      Me.m_dcDescription.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcDescription)

      Me.m_dcDimensions = New DataColumn("Dimensions", GetType(Short), Nothing, MappingType.Element)
      Me.m_dcDimensions.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcDimensions)

      Me.m_dcTitle1 = New DataColumn("Title1", GetType(String), Nothing, MappingType.Element)
      Me.m_dcTitle1.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTitle1)

      Me.m_dcTitle2 = New DataColumn("Title2", GetType(String), Nothing, MappingType.Element)
      Me.m_dcTitle2.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTitle2)

      Me.m_dcTitle3 = New DataColumn("Title3", GetType(String), Nothing, MappingType.Element)
      Me.m_dcTitle3.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTitle3)

      Me.m_dcClassType = New DataColumn("ClassType", GetType(Short), Nothing, MappingType.Element)
      Me.m_dcClassType.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcClassType)

      ' Stored as a raw byte array and left nullable, which lets AddItemClassRow add rows without
      ' a value for it.
      Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
      Me.m_dcDBTimeStamp.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcDBTimeStamp)

      Me.m_dcUseComponentPrice = New DataColumn("UseComponentPrice", GetType(Boolean), Nothing, MappingType.Element)
      Me.m_dcUseComponentPrice.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcUseComponentPrice)

      Me.m_dcHQID = New DataColumn("HQID", GetType(Integer), Nothing, MappingType.Element)
      Me.m_dcHQID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcHQID)

      Me.m_dcItemLookupCode = New DataColumn("ItemLookupCode", GetType(String), Nothing, MappingType.Element)
      Me.m_dcItemLookupCode.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcItemLookupCode)

      Me.m_dcNotes = New DataColumn("Notes", GetType(String), Nothing, MappingType.Element)
      Me.m_dcNotes.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcNotes)

      Me.m_dcDepartmentID = New DataColumn("DepartmentID", GetType(Integer), Nothing, MappingType.Element)
      Me.m_dcDepartmentID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcDepartmentID)

      Me.m_dcCategoryID = New DataColumn("CategoryID", GetType(Integer), Nothing, MappingType.Element)
      Me.m_dcCategoryID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCategoryID)

      Me.m_dcPrice = New DataColumn("Price", GetType(Decimal), Nothing, MappingType.Element)
      Me.m_dcPrice.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPrice)

      Me.m_dcCost = New DataColumn("Cost", GetType(Decimal), Nothing, MappingType.Element)
      Me.m_dcCost.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCost)

      Me.m_dcSupplierID = New DataColumn("SupplierID", GetType(Integer), Nothing, MappingType.Element)
      Me.m_dcSupplierID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSupplierID)

      Me.m_dcBarcodeFormat = New DataColumn("BarcodeFormat", GetType(Short), Nothing, MappingType.Element)
      Me.m_dcBarcodeFormat.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBarcodeFormat)

      Me.m_dcSubDescription1 = New DataColumn("SubDescription1", GetType(String), Nothing, MappingType.Element)
      Me.m_dcSubDescription1.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSubDescription1)

      Me.m_dcSubDescription2 = New DataColumn("SubDescription2", GetType(String), Nothing, MappingType.Element)
      Me.m_dcSubDescription2.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSubDescription2)

      Me.m_dcSubDescription3 = New DataColumn("SubDescription3", GetType(String), Nothing, MappingType.Element)
      Me.m_dcSubDescription3.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSubDescription3)

      Me.m_dcTaxID = New DataColumn("TaxID", GetType(Integer), Nothing, MappingType.Element)
      Me.m_dcTaxID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTaxID)

    End Sub

    ''' <summary>
    ''' NewRow goes through NewRowFromBuilder below, so the cast succeeds. The row stays detached
    ''' until it is added.
    ''' </summary>
    Public Function NewItemClassRow() As clsDrItemClass
      Return CType(Me.NewRow, clsDrItemClass)
    End Function

    ''' <summary>
    ''' The hook that makes the rows this table creates, such as those from NewRow, instances of
    ''' clsDrItemClass.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New clsDrItemClass(builder)
    End Function

    ''' <summary>
    ''' Reported to the base class so that row arrays it builds, such as Select results, have
    ''' clsDrItemClass as their element type.
    ''' </summary>
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(clsDrItemClass)
    End Function

    ''' <summary>
    ''' The base handler runs first so ordinary RowChanged subscribers are notified. The typed event
    ''' follows only when it has a handler; ItemClassRowChangedEvent is the backing field that
    ''' Visual Basic generates for the event.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.ItemClassRowChangedEvent) Is Nothing) Then
        RaiseEvent ItemClassRowChanged(Me, New clsDtItemClassRowChangeEventArgs(CType(e.Row, clsDrItemClass), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Same pattern as OnRowChanged. A handler that throws here stops the pending change before it
    ''' is applied.
    ''' </summary>
    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.ItemClassRowChangingEvent) Is Nothing) Then
        RaiseEvent ItemClassRowChanging(Me, New clsDtItemClassRowChangeEventArgs(CType(e.Row, clsDrItemClass), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' By the time this runs the row is marked Deleted, so handlers that read its current values
    ''' get an exception, while its original values remain readable.
    ''' </summary>
    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.ItemClassRowDeletedEvent) Is Nothing) Then
        RaiseEvent ItemClassRowDeleted(Me, New clsDtItemClassRowChangeEventArgs(CType(e.Row, clsDrItemClass), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Runs before the row is marked Deleted, so handlers can still read its current values.
    ''' </summary>
    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.ItemClassRowDeletingEvent) Is Nothing) Then
        RaiseEvent ItemClassRowDeleting(Me, New clsDtItemClassRowChangeEventArgs(CType(e.Row, clsDrItemClass), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Rows.Remove detaches the row outright, unlike Delete, so no Deleted row is left behind for a
    ''' later update to process.
    ''' </summary>
    Public Sub RemoveItemClassRow(ByVal row As clsDrItemClass)
      Me.Rows.Remove(row)
    End Sub
#End Region ' Rows-Collection

  End Class
#End Region ' clsDtItemClass

#Region "clsDrItemClass"
  Partial Friend Class clsDrItemClass
    Inherits DataRow

    ''' <summary>
    ''' Caches the owning table, cast to clsDtItemClass, so every property can reach the column
    ''' fields. The builder comes from NewRowFromBuilder.
    ''' </summary>
    Friend Sub New(ByVal rb As DataRowBuilder)
      MyBase.New(rb)
      Me.m_dtItemClass = CType(Me.Table, clsDtItemClass)
    End Sub

    ''' <summary>
    ''' Getters on non-nullable columns convert directly. If the column still holds DBNull, as on a
    ''' new row before the value is set, the CType raises InvalidCastException without any wrapping.
    ''' </summary>
    Public Property ID() As Integer
      Get
        Return CType(Me(Me.m_dtItemClass.IDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        ' Setting a value on an attached row raises the table's column and row change events, so
        ' the typed handlers above see each assignment.
        Me(Me.m_dtItemClass.IDColumn) = value
      End Set
    End Property

    Public Property Description() As String
      Get
        Return CType(Me(Me.m_dtItemClass.DescriptionColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.DescriptionColumn) = value
      End Set
    End Property

    Public Property Dimensions() As Short
      Get
        Return CType(Me(Me.m_dtItemClass.DimensionsColumn), Short)
      End Get
      Set(ByVal value As Short)
        Me(Me.m_dtItemClass.DimensionsColumn) = value
      End Set
    End Property

    Public Property Title1() As String
      Get
        Return CType(Me(Me.m_dtItemClass.Title1Column), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.Title1Column) = value
      End Set
    End Property

    Public Property Title2() As String
      Get
        Return CType(Me(Me.m_dtItemClass.Title2Column), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.Title2Column) = value
      End Set
    End Property

    Public Property Title3() As String
      Get
        Return CType(Me(Me.m_dtItemClass.Title3Column), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.Title3Column) = value
      End Set
    End Property

    Public Property ClassType() As Short
      Get
        Return CType(Me(Me.m_dtItemClass.ClassTypeColumn), Short)
      End Get
      Set(ByVal value As Short)
        Me(Me.m_dtItemClass.ClassTypeColumn) = value
      End Set
    End Property

    ''' <summary>
    ''' Reading DBNull fails the Byte() cast, and the getter turns that failure into
    ''' StrongTypingException, so call IsDBTimeStampNull before reading.
    ''' </summary>
    Public Property DBTimeStamp() As Byte()
      Get
        Try
          Return CType(Me(Me.m_dtItemClass.DBTimeStampColumn), Byte())
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Byte())
        Me(Me.m_dtItemClass.DBTimeStampColumn) = value
      End Set
    End Property

    Public Function IsDBTimeStampNull() As Boolean
      Return Me.IsNull(Me.m_dtItemClass.DBTimeStampColumn)
    End Function

    ''' <summary>
    ''' Convert.DBNull is DBNull.Value, which the column accepts because InitClass makes it
    ''' nullable.
    ''' </summary>
    Public Sub SetDBTimeStampNull()
      Me(Me.m_dtItemClass.DBTimeStampColumn) = Convert.DBNull
    End Sub

    Public Property UseComponentPrice() As Boolean
      Get
        Return CType(Me(Me.m_dtItemClass.UseComponentPriceColumn), Boolean)
      End Get
      Set(ByVal value As Boolean)
        Me(Me.m_dtItemClass.UseComponentPriceColumn) = value
      End Set
    End Property

    Public Property HQID() As Integer
      Get
        Return CType(Me(Me.m_dtItemClass.HQIDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtItemClass.HQIDColumn) = value
      End Set
    End Property

    Public Property ItemLookupCode() As String
      Get
        Return CType(Me(Me.m_dtItemClass.ItemLookupCodeColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.ItemLookupCodeColumn) = value
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as DBTimeStamp: test IsNotesNull before reading, because a DBNull note surfaces
    ''' as StrongTypingException.
    ''' </summary>
    Public Property Notes() As String
      Get
        Try
          Return CType(Me(Me.m_dtItemClass.NotesColumn), String)
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'Notes' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.NotesColumn) = value
      End Set
    End Property

    Public Function IsNotesNull() As Boolean
      Return Me.IsNull(Me.m_dtItemClass.NotesColumn)
    End Function

    ''' <summary>
    ''' Clears the note to DBNull, which IsNotesNull then reports as True.
    ''' </summary>
    Public Sub SetNotesNull()
      Me(Me.m_dtItemClass.NotesColumn) = Convert.DBNull
    End Sub

    Public Property DepartmentID() As Integer
      Get
        Return CType(Me(Me.m_dtItemClass.DepartmentIDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtItemClass.DepartmentIDColumn) = value
      End Set
    End Property

    Public Property CategoryID() As Integer
      Get
        Return CType(Me(Me.m_dtItemClass.CategoryIDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtItemClass.CategoryIDColumn) = value
      End Set
    End Property

    ''' <summary>
    ''' Price and Cost are stored as Decimal, so amounts keep their exact decimal digits without
    ''' binary rounding.
    ''' </summary>
    Public Property Price() As Decimal
      Get
        Return CType(Me(Me.m_dtItemClass.PriceColumn), Decimal)
      End Get
      Set(ByVal value As Decimal)
        Me(Me.m_dtItemClass.PriceColumn) = value
      End Set
    End Property

    Public Property Cost() As Decimal
      Get
        Return CType(Me(Me.m_dtItemClass.CostColumn), Decimal)
      End Get
      Set(ByVal value As Decimal)
        Me(Me.m_dtItemClass.CostColumn) = value
      End Set
    End Property

    Public Property SupplierID() As Integer
      Get
        Return CType(Me(Me.m_dtItemClass.SupplierIDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtItemClass.SupplierIDColumn) = value
      End Set
    End Property

    Public Property BarcodeFormat() As Short
      Get
        Return CType(Me(Me.m_dtItemClass.BarcodeFormatColumn), Short)
      End Get
      Set(ByVal value As Short)
        Me(Me.m_dtItemClass.BarcodeFormatColumn) = value
      End Set
    End Property

    ''' <summary>
    ''' Like the other string columns except Notes, the SubDescription getters assume a value is
    ''' present, since their columns reject DBNull.
    ''' </summary>
    Public Property SubDescription1() As String
      Get
        Return CType(Me(Me.m_dtItemClass.SubDescription1Column), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.SubDescription1Column) = value
      End Set
    End Property

    Public Property SubDescription2() As String
      Get
        Return CType(Me(Me.m_dtItemClass.SubDescription2Column), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtItemClass.SubDescription2Column) = value
      End Set
    End Property

  End Class
#End Region ' clsDrItemClass

End Class
