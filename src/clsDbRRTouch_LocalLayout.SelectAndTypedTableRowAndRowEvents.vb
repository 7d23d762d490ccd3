' Defines a typed in-memory table and row pair for an eight-column layout table, plus a shared
' lookup that filters such a table. LookupDataTableFromTable turns SqlParameters into a
' DataTable.Select filter string and copies the matching rows into a new typed table. The table
' class either builds its columns in InitClass (fresh instances) or rebinds its column fields by
' name in InitVars (clones and deserialized instances). Each row caches its owning table and reads
' values through that table's column properties, so those fields must be set before any row
' accessor runs. Base row-change notifications are re-raised as typed events that carry the typed
' row.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRRTouch_LocalLayout

#Region "Table lookup methods"

  ''' <summary>
  ''' Lookup and return a DataTable object from the specified table.
  ''' </summary>
  ''' <param name="dtTable">A clsDtRRTouch_LocalLayout object whose rows are filtered.</param>
  ''' <param name="aspParams">The parameters used to filter records returned from the table.</param>
  ''' <returns>A new clsDtRRTouch_LocalLayout containing copies of the filtered records from
  ''' the table.</returns>
  ''' <remarks>Uses the Select method to filter records.
  ''' Each parameter is compared to its field using an = comparison.</remarks>
  Friend Overloads Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtRRTouch_LocalLayout, _
                     ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_LocalLayout
    ' asSelect collects one "field = value" clause per parameter; the clauses are joined with AND,
    ' so a row must match every parameter.
    Dim asSelect As New List(Of String), drRows() As clsDrRRTouch_LocalLayout, Result As clsDtRRTouch_LocalLayout
    ' Parse each parameter and create a select statement.
    Try

      ' Result is created before any parsing so that a lookup with no matches returns an empty
      ' table with the full column set rather than Nothing.
      Result = New clsDtRRTouch_LocalLayout

      ' With no parameters, asSelect stays empty, the filter is empty, and Select returns every
      ' row.
      For Each spParam As SqlParameter In aspParams

        ' The column name is taken with Substring(1), so "@Id" becomes "Id"; without this check a
        ' name such as "Id" would silently become "d".
        If Not (spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Select Case True takes the first Case whose expression is True. String is tested before
        ' IsNumeric, so a string value "42" is quoted and compared as text, not as a number.
        Select Case True
        ' Doubling single quotes escapes them inside the quoted filter literal, for example "it's"
        ' becomes 'it''s'.
        Case TypeOf (spParam.Value) Is String
          ' Be careful - replace "'" with "''".
          asSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")

        Case TypeOf (spParam.Value) Is Boolean
          ' Booleans are written as quoted text, for example @Active = True gives Active = 'True'.
          asSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CType(CType(spParam.Value, Boolean), String) & "'")

        ' Date literals must be wrapped in # in a DataTable filter expression; invariant
        ' formatting keeps the text independent of the current culture.
        Case TypeOf (spParam.Value) Is DateTime
          ' Special date formatting.
          asSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

        Case IsNumeric(spParam.Value)
          ' The invariant number format keeps a dot as the decimal separator, so @Rate = 1.5 gives
          ' Rate = 1.5 even under a culture that writes 1,5.
          asSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

        Case Else   ' Cannot select on this data type.
          ' Values such as byte arrays or DBNull reach this branch, so the DBTimeStamp column can
          ' never be used as a filter.
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End Select
      Next

      ' Get the array of matching rows.
      drRows = CType(dtTable.Select(String.Join(" AND ", asSelect.ToArray)), clsDrRRTouch_LocalLayout())
      ' The cast above relies on Select building its array with the row type from GetRowType.
      ' ImportRow copies each match into Result, so dtTable and its rows are left untouched.
      If Not (drRows Is Nothing) Then
        ' Add the rows Result to the Return table.
        Dim CurrentRow As clsDrRRTouch_LocalLayout
        For Each CurrentRow In drRows
          ' ImportRow copies both the field values and the RowState of the source row.
          Result.ImportRow(CurrentRow)
        Next
      End If


    Catch ex As System.Threading.ThreadAbortException
      ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException by
      ' the handler below.
      Throw
    Catch ex As Exception
      ' Every other failure is wrapped with the table name and keeps the original as the inner
      ' exception. This includes the ApplicationExceptions thrown above for bad parameters and
      ' syntax errors from Select.
      Throw New ApplicationException("clsDbRRTouch_LocalLayout.LookupDataTableFromTable: Error filtering data in table ""RRTouch_LocalLayout"": " & ex.Message, ex)
    End Try

    Return Result
  End Function

#End Region

#Region "RRTouch_LocalLayout Data Table"

  ''' <summary>
  ''' Strongly typed table whose rows are always clsDrRRTouch_LocalLayout. Column order is fixed by
  ''' InitClass.
  ''' </summary>
  Friend Class clsDtRRTouch_LocalLayout
    Inherits TypedTableBase(Of clsDrRRTouch_LocalLayout)

    ''' <summary>
    ''' The column fields are filled by InitClass or InitVars; every row accessor reads them, so
    ''' they must not be Nothing.
    ''' </summary>
    Private m_dcId As DataColumn
    Private m_dcName As DataColumn
    Private m_dcConfiguration As DataColumn
    Private m_dcLocalConfiguration As DataColumn
    Private m_dcLayoutStyle As DataColumn
    Private m_dcMenuNumbers As DataColumn
    Private m_dcLastUpdated As DataColumn
    Private m_dcDBTimeStamp As DataColumn

    ''' <summary>
    ''' A fresh table builds its own columns. BeginInit/EndInit bracket the schema setup.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "RRTouch_LocalLayout"
      Me.BeginInit()
      InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies table-level settings but no columns. CaseSensitive, Locale and Namespace are copied
    ''' only when they differ from the owning DataSet's values. The source table must belong to a
    ''' DataSet, because table.DataSet is dereferenced.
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
    ''' The base constructor restores the schema from the serialized data; InitVars then binds the
    ''' column fields to the restored columns by name.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

#Region "Table column accessor properties"

    Public ReadOnly Property IdColumn() As DataColumn
      Get
        Return m_dcId
      End Get
    End Property

    Public ReadOnly Property NameColumn() As DataColumn
      Get
        Return m_dcName
      End Get
    End Property

    Public ReadOnly Property ConfigurationColumn() As DataColumn
      Get
        Return m_dcConfiguration
      End Get
    End Property

    Public ReadOnly Property LocalConfigurationColumn() As DataColumn
      Get
        Return m_dcLocalConfiguration
      End Get
    End Property

    Public ReadOnly Property LayoutStyleColumn() As DataColumn
      Get
        Return m_dcLayoutStyle
      End Get
    End Property

    Public ReadOnly Property MenuNumbersColumn() As DataColumn
      Get
        Return m_dcMenuNumbers
      End Get
    End Property

    Public ReadOnly Property LastUpdatedColumn() As DataColumn
      Get
        Return m_dcLastUpdated
      End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return m_dcDBTimeStamp
      End Get
    End Property

#End Region

#Region "Table row count and row accessor methods"

    ''' <summary>
    ''' Rows.Count also counts rows that are marked Deleted but not yet accepted.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' The index goes straight to Rows, so an out-of-range value throws from the collection; the
    ''' cast holds because NewRowFromBuilder creates every row.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrRRTouch_LocalLayout
      Get
        Return CType(Me.Rows(index), clsDrRRTouch_LocalLayout)
      End Get
    End Property

#End Region

#Region "Row changing events"

    ''' <summary>
    ''' Handler signature shared by all four typed row events.
    ''' </summary>
    Public Delegate Sub RRTouch_LocalLayoutRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtRRTouch_LocalLayoutRowChangeEventArgs)

    Public Event RRTouch_LocalLayoutRowChanging As RRTouch_LocalLayoutRowChangeEventHandler
    Public Event RRTouch_LocalLayoutRowChanged As RRTouch_LocalLayoutRowChangeEventHandler
    Public Event RRTouch_LocalLayoutRowDeleting As RRTouch_LocalLayoutRowChangeEventHandler
    Public Event RRTouch_LocalLayoutRowDeleted As RRTouch_LocalLayoutRowChangeEventHandler

#End Region

#Region "Row and Clear methods"

    Public Overloads Sub AddRRTouch_LocalLayoutRow(ByVal row As clsDrRRTouch_LocalLayout)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' The ItemArray values are positional and must follow the column order in InitClass. Seven
    ''' values are given for eight columns, so DBTimeStamp is left unset. The row is added at once,
    ''' so column constraints are checked here.
    ''' </summary>
    Public Overloads Function AddRRTouch_LocalLayoutRow(ByVal Id As Integer, ByVal Name As String, ByVal Configuration As String, ByVal LocalConfiguration As String, ByVal LayoutStyle As Integer, ByVal MenuNumbers As Integer, ByVal LastUpdated As Date) As clsDrRRTouch_LocalLayout
      Dim rowclsDrRRTouch_LocalLayout As clsDrRRTouch_LocalLayout = CType(Me.NewRow, clsDrRRTouch_LocalLayout)
      rowclsDrRRTouch_LocalLayout.ItemArray = New Object() {Id, Name, Configuration, LocalConfiguration, LayoutStyle, MenuNumbers, LastUpdated}
      Me.Rows.Add(rowclsDrRRTouch_LocalLayout)
      Return rowclsDrRRTouch_LocalLayout
    End Function

    ''' <summary>
    ''' After the base clone, InitVars points the column fields at the clone's own columns, so its
    ''' accessors do not depend on the source table.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim cln As clsDtRRTouch_LocalLayout = CType(MyBase.Clone, clsDtRRTouch_LocalLayout)
      cln.InitVars()
      Return cln
    End Function

    ''' <summary>
    ''' Lets base operations such as Clone create a clsDtRRTouch_LocalLayout instead of a plain
    ''' DataTable.
    ''' </summary>
    Protected Overrides Function CreateInstance() As DataTable
      Return New clsDtRRTouch_LocalLayout
    End Function

    ''' <summary>
    ''' Columns are found by name; a missing column leaves its field Nothing, and later row access
    ''' through it fails.
    ''' </summary>
    Friend Sub InitVars()
      m_dcId = MyBase.Columns("Id")
      m_dcName = MyBase.Columns("Name")
      m_dcConfiguration = MyBase.Columns("Configuration")
      m_dcLocalConfiguration = MyBase.Columns("LocalConfiguration")
      m_dcLayoutStyle = MyBase.Columns("LayoutStyle")
      m_dcMenuNumbers = MyBase.Columns("MenuNumbers")
      m_dcLastUpdated = MyBase.Columns("LastUpdated")
      m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
    End Sub

    ''' <summary>
    ''' Only Configuration, LocalConfiguration and DBTimeStamp allow DBNull; these are the three
    ''' columns whose row accessors have Is...Null and Set...Null helpers.
    ''' </summary>
    Private Sub InitClass()
      m_dcId = New DataColumn("Id", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcId.AllowDBNull = False
      MyBase.Columns.Add(m_dcId)
      m_dcName = New DataColumn("Name", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcName.AllowDBNull = False
      MyBase.Columns.Add(m_dcName)
      m_dcConfiguration = New DataColumn("Configuration", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcConfiguration.AllowDBNull = True
      MyBase.Columns.Add(m_dcConfiguration)
      m_dcLocalConfiguration = New DataColumn("LocalConfiguration", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcLocalConfiguration.AllowDBNull = True
      MyBase.Columns.Add(m_dcLocalConfiguration)
      m_dcLayoutStyle = New DataColumn("LayoutStyle", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcLayoutStyle.AllowDBNull = False
      MyBase.Columns.Add(m_dcLayoutStyle)
      m_dcMenuNumbers = New DataColumn("MenuNumbers", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcMenuNumbers.AllowDBNull = False
      MyBase.Columns.Add(m_dcMenuNumbers)
      m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      m_dcLastUpdated.AllowDBNull = False
      MyBase.Columns.Add(m_dcLastUpdated)
      m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
      m_dcDBTimeStamp.AllowDBNull = True
      MyBase.Columns.Add(m_dcDBTimeStamp)
    End Sub

    ''' <summary>
    ''' Returns a detached row with this table's schema; it is not in Rows until it is passed to
    ''' AddRRTouch_LocalLayoutRow.
    ''' </summary>
    Public Function NewRRTouch_LocalLayoutRow() As clsDrRRTouch_LocalLayout
      Return CType(Me.NewRow, clsDrRRTouch_LocalLayout)
    End Function

    ''' <summary>
    ''' The base NewRow calls this, so every row created for this table is the typed row class.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New clsDrRRTouch_LocalLayout(builder)
    End Function

    ''' <summary>
    ''' The base table uses this type when it builds row arrays, which lets Select results be cast
    ''' to clsDrRRTouch_LocalLayout().
    ''' </summary>
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(clsDrRRTouch_LocalLayout)
    End Function

    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      ' The base handler runs first, so plain RowChanged subscribers are notified before the typed
      ' event. The typed event is raised only when it has handlers.
      If Not (Me.RRTouch_LocalLayoutRowChangedEvent Is Nothing) Then
        RaiseEvent RRTouch_LocalLayoutRowChanged(Me, New clsDtRRTouch_LocalLayoutRowChangeEventArgs(CType(e.Row, clsDrRRTouch_LocalLayout), e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If Not (Me.RRTouch_LocalLayoutRowChangingEvent Is Nothing) Then
        RaiseEvent RRTouch_LocalLayoutRowChanging(Me, New clsDtRRTouch_LocalLayoutRowChangeEventArgs(CType(e.Row, clsDrRRTouch_LocalLayout), e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If Not (Me.RRTouch_LocalLayoutRowDeletedEvent Is Nothing) Then
        RaiseEvent RRTouch_LocalLayoutRowDeleted(Me, New clsDtRRTouch_LocalLayoutRowChangeEventArgs(CType(e.Row, clsDrRRTouch_LocalLayout), e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If Not (Me.RRTouch_LocalLayoutRowDeletingEvent Is Nothing) Then
        RaiseEvent RRTouch_LocalLayoutRowDeleting(Me, New clsDtRRTouch_LocalLayoutRowChangeEventArgs(CType(e.Row, clsDrRRTouch_LocalLayout), e.Action))
      End If
    End Sub

    Public Sub RemoveRRTouch_LocalLayoutRow(ByVal row As clsDrRRTouch_LocalLayout)
      Me.Rows.Remove(row)
    End Sub

#End Region

  End Class

#End Region

#Region "RRTouch_LocalLayout Row"

  ''' <summary>
  ''' Typed row whose properties read and write columns through its owning clsDtRRTouch_LocalLayout.
  ''' </summary>
  Friend Class clsDrRRTouch_LocalLayout
    Inherits DataRow

    Private m_dtRRTouch_LocalLayout As clsDtRRTouch_LocalLayout

    Friend Sub New(ByVal rb As DataRowBuilder)
      MyBase.New(rb)
      ' Cached once at construction; all column accessors below use this table's column fields.
      Me.m_dtRRTouch_LocalLayout = CType(Me.Table, clsDtRRTouch_LocalLayout)
    End Sub

#Region "Column accessor methods"

    Public Property Id() As Integer
      Get
        ' Id is non-nullable, so the value is cast directly without a DBNull check.
        Return CType(Me(Me.m_dtRRTouch_LocalLayout.IdColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtRRTouch_LocalLayout.IdColumn) = value
      End Set
    End Property

    Public Property Name() As String
      Get
        Return CType(Me(Me.m_dtRRTouch_LocalLayout.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtRRTouch_LocalLayout.NameColumn) = value
      End Set
    End Property

    Public Property Configuration() As String
      Get
        ' Casting DBNull to String throws InvalidCastException, which is rethrown as
        ' StrongTypingException; call IsConfigurationNull first when the value may be missing.
        Try
          Return CType(Me(Me.m_dtRRTouch_LocalLayout.ConfigurationColumn), String)
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'Configuration' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtRRTouch_LocalLayout.ConfigurationColumn) = value
      End Set
    End Property

    Public Function IsConfigurationNull() As Boolean
      Return Me.IsNull(Me.m_dtRRTouch_LocalLayout.ConfigurationColumn)
    End Function

    Public Sub SetConfigurationNull()
      ' Convert.DBNull is the value that IsConfigurationNull tests for.
      Me(Me.m_dtRRTouch_LocalLayout.ConfigurationColumn) = System.Convert.DBNull
    End Sub

    Public Property LocalConfiguration() As String
      Get
        Try
          ' Same DBNull rule as Configuration: check IsLocalConfigurationNull before reading.
          Return CType(Me(Me.m_dtRRTouch_LocalLayout.LocalConfigurationColumn), String)
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'LocalConfiguration' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtRRTouch_LocalLayout.LocalConfigurationColumn) = value
      End Set
    End Property

    Public Function IsLocalConfigurationNull() As Boolean
      Return Me.IsNull(Me.m_dtRRTouch_LocalLayout.LocalConfigurationColumn)
    End Function

    Public Sub SetLocalConfigurationNull()
      Me(Me.m_dtRRTouch_LocalLayout.LocalConfigurationColumn) = System.Convert.DBNull
    End Sub

    Public Property LayoutStyle() As Integer
      Get
        ' LayoutStyle, MenuNumbers and LastUpdated are non-nullable columns, so their getters cast
        ' directly.
        Return CType(Me(Me.m_dtRRTouch_LocalLayout.LayoutStyleColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtRRTouch_LocalLayout.LayoutStyleColumn) = value
      End Set
    End Property

    Public Property MenuNumbers() As Integer
      Get
        Return CType(Me(Me.m_dtRRTouch_LocalLayout.MenuNumbersColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtRRTouch_LocalLayout.MenuNumbersColumn) = value
      End Set
    End Property

    Public Property LastUpdated() As Date
      Get
        Return CType(Me(Me.m_dtRRTouch_LocalLayout.LastUpdatedColumn), Date)
      End Get
      Set(ByVal value As Date)
        Me(Me.m_dtRRTouch_LocalLayout.LastUpdatedColumn) = value
      End Set
    End Property

    Public Property DBTimeStamp() As Byte()
      Get
        Try
          ' DBTimeStamp is nullable, and the AddRRTouch_LocalLayoutRow overload that takes values
          ' does not set it; check IsDBTimeStampNull before reading.
          Return CType(Me(Me.m_dtRRTouch_LocalLayout.DBTimeStampColumn), Byte())
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Byte())
        Me(Me.m_dtRRTouch_LocalLayout.DBTimeStampColumn) = value
      End Set
    End Property

    Public Function IsDBTimeStampNull() As Boolean
      Return Me.IsNull(Me.m_dtRRTouch_LocalLayout.DBTimeStampColumn)
    End Function

    Public Sub SetDBTimeStampNull()
      Me(Me.m_dtRRTouch_LocalLayout.DBTimeStampColumn) = System.Convert.DBNull
    End Sub

#End Region

  End Class

#End Region

#Region "RRTouch_LocalLayout Row Changed Event"

  ''' <summary>
  ''' Carries the typed row and the DataRowAction to the table's four typed row events.
  ''' </summary>
  Friend Class clsDtRRTouch_LocalLayoutRowChangeEventArgs
    Inherits EventArgs

    Private eventRow As clsDrRRTouch_LocalLayout
    Private eventAction As DataRowAction

    ''' <summary>
    ''' Both values are fixed at construction and exposed read-only.
    ''' </summary>
    Public Sub New(ByVal row As clsDrRRTouch_LocalLayout, ByVal action As DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    Public ReadOnly Property Row() As clsDrRRTouch_LocalLayout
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

#End Region

End Class
