' Defines a strongly typed in-memory table for "Security" records with eleven columns, its typed
' row class, typed row-change event arguments, and two shared lookups that filter such a table.
' The parameterless constructor builds the schema through InitClass, while the deserialization and
' Clone paths rebind the column fields by name through InitVars. Every row is created through
' NewRowFromBuilder, so it is a clsDrSecurity that caches its table and reads values through the
' table's column fields. The lookups turn SqlParameter name/value pairs into a DataTable.Select
' filter joined by AND, and return either the first match or a new table of copied rows.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Text
Imports System.Globalization
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbSecurity

#Region "Extension Methods"

  ''' <summary>
  ''' Typed table whose column order from InitClass is the order AddSecurityRow relies on when it
  ''' fills ItemArray, and whose overrides make every row, clone and row event carry the typed row
  ''' class.
  ''' </summary>
  Friend Class clsDtSecurity
    Inherits TypedTableBase(Of clsDrSecurity)

#Region "Member Variables - Table Columns"

    ''' <summary>
    ''' Column fields are filled either by InitClass when a new schema is built or by InitVars when
    ''' columns already exist; the row properties read every value through these fields.
    ''' </summary>
    Private m_dcID As DataColumn
    Private m_dcFormName As DataColumn
    Private m_dcClassName As DataColumn
    Private m_dcControlType As DataColumn
    Private m_dcControlName As DataColumn
    Private m_dcControlIndex As DataColumn
    Private m_dcReadDisableCode As DataColumn
    Private m_dcChangeDisableCode As DataColumn
    Private m_dcColumnTitle As DataColumn
    Private m_dcDBTimeStamp As DataColumn
    Private m_dcStoreID As DataColumn

#End Region

#Region "Events"

    ''' <summary>
    ''' One handler type serves all four typed row events, so a single handler can tell them apart
    ''' only by the event it was attached to and by e.Action.
    ''' </summary>
    Public Delegate Sub SecurityRowChangeEventHandler(ByVal sender As Object, _
                                                      ByVal e As clsDtSecurityRowChangeEventArgs)

#End Region

#Region "Constructor"

    Public Sub New()
      MyBase.New()

      Me.TableName = "Security"
      ' The schema is built between BeginInit and EndInit, so the table is in initialization mode
      ' while its columns are added.
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()

    End Sub

    ' Copy the naming and settings of the underlying data table
    Friend Sub New(ByVal table As DataTable)
      MyBase.New()

      Me.TableName = table.TableName
      ' Each setting is copied only when it differs from the owning DataSet's value, and
      ' table.DataSet is dereferenced, so the source table must belong to a DataSet. No columns
      ' are created here and InitVars is not called, so the column fields stay Nothing after this
      ' constructor.
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      ' Locales are compared by their culture names rather than as objects.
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
    ''' Deserialization restores the columns from the stream instead of running InitClass, so
    ''' InitVars must then point the column fields at those restored columns, or every typed row
    ''' property would fail.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, _
                      ByVal context As StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()

    End Sub

#End Region

#Region "Properites"
    ''' <summary>
    ''' Returns the cached column object, which clsDrSecurity uses as the key for each typed read
    ''' and write.
    ''' </summary>
    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return m_dcID
      End Get
    End Property

    Public ReadOnly Property FormNameColumn() As DataColumn
      Get
        Return m_dcFormName
      End Get
    End Property

    Public ReadOnly Property ClassNameColumn() As DataColumn
      Get
        Return m_dcClassName
      End Get
    End Property

    Public ReadOnly Property ControlTypeColumn() As DataColumn
      Get
        Return m_dcControlType
      End Get
    End Property

    Public ReadOnly Property ControlNameColumn() As DataColumn
      Get
        Return m_dcControlName
      End Get
    End Property

    Public ReadOnly Property ControlIndexColumn() As DataColumn
      Get
        Return m_dcControlIndex
      End Get
    End Property

    Public ReadOnly Property ReadDisableCodeColumn() As DataColumn
      Get
        Return m_dcReadDisableCode
      End Get
    End Property

    Public ReadOnly Property ChangeDisableCodeColumn() As DataColumn
      Get
        Return m_dcChangeDisableCode
      End Get
    End Property

    Public ReadOnly Property ColumnTitleColumn() As DataColumn
      Get
        Return m_dcColumnTitle
      End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return m_dcDBTimeStamp
      End Get
    End Property

    Public ReadOnly Property StoreIDColumn() As DataColumn
      Get
        Return m_dcStoreID
      End Get
    End Property

    Public ReadOnly Property Count() As Integer
      Get
        ' Counts every row in the collection, including rows marked Deleted that have not yet been
        ' accepted.
        Return Me.Rows.Count
      End Get
    End Property

    Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrSecurity
      Get
        ' The cast holds because NewRowFromBuilder makes every row a clsDrSecurity; an index
        ' outside 0 to Count - 1 throws from the Rows collection.
        Return CType(Me.Rows(index), clsDrSecurity)
      End Get
    End Property

#End Region

#Region "SecurityRowChanging"
    ''' <summary>
    ''' Raised from OnRowChanging before a change is committed; the other three events follow the
    ''' same pattern in their matching overrides.
    ''' </summary>
    Public Event SecurityRowChanging As SecurityRowChangeEventHandler
#End Region

#Region "SecurityRowChanged"
    Public Event SecurityRowChanged As SecurityRowChangeEventHandler
#End Region

#Region "SecurityRowDeleting"
    Public Event SecurityRowDeleting As SecurityRowChangeEventHandler
#End Region

#Region "SecurityRowDeleted"
    Public Event SecurityRowDeleted As SecurityRowChangeEventHandler
#End Region

#Region "Functions"

    ''' <summary>
    ''' The row should come from NewSecurityRow on this table, because the Rows collection rejects a
    ''' row that belongs to another table or has already been added.
    ''' </summary>
    Public Sub AddSecurityRow(ByVal row As clsDrSecurity)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Builds a row from values given in schema order and adds it, which raises the changing and
    ''' changed events with the Add action.
    ''' </summary>
    Public Function AddSecurityRow(ByVal ID As Integer, _
                                   ByVal FormName As String, _
                                   ByVal ClassName As String, _
                                   ByVal ControlType As String, _
                                   ByVal ControlName As String, _
                                   ByVal ControlIndex As Integer, _
                                   ByVal ReadDisableCode As Integer, _
                                   ByVal ChangeDisableCode As Integer, _
                                   ByVal ColumnTitle As String, _
                                   ByVal StoreID As Integer) As clsDrSecurity

      ' NewRow goes through NewRowFromBuilder, so this cast always succeeds.
      Dim drowSecurity As clsDrSecurity = CType(Me.NewRow, clsDrSecurity)
      ' Positions must match InitClass order: index 0 is ID and index 10 is StoreID, while index
      ' 9, DBTimeStamp, gets Nothing because the caller supplies no timestamp.
      Dim columnValuesArray() As Object = New Object() _
      {ID, FormName, ClassName, ControlType, ControlName, _
      ControlIndex, ReadDisableCode, ChangeDisableCode, _
      ColumnTitle, Nothing, StoreID}
      drowSecurity.ItemArray = columnValuesArray
      Me.Rows.Add(drowSecurity)
      Return drowSecurity

    End Function

    Public Overrides Function Clone() As DataTable
      ' The base Clone creates the copy through CreateInstance, so the result is a clsDtSecurity;
      ' InitVars then binds its fields to the copy's own columns instead of leaving them unset or
      ' pointing them at this table's columns.
      Dim dtSecurity As clsDtSecurity = CType(MyBase.Clone, clsDtSecurity)
      dtSecurity.InitVars()
      Return dtSecurity
    End Function

    Protected Overrides Function CreateInstance() As DataTable
      ' Called by the base class whenever it needs an empty table of this type, for example during
      ' Clone.
      Return New clsDtSecurity()
    End Function

    ''' <summary>
    ''' Looks each column up by name; a name missing from the collection leaves that field as
    ''' Nothing, and the matching row property would then fail.
    ''' </summary>
    Friend Sub InitVars()
      Me.m_dcID = MyBase.Columns("ID")
      Me.m_dcFormName = MyBase.Columns("FormName")
      Me.m_dcClassName = MyBase.Columns("ClassName")
      Me.m_dcControlType = MyBase.Columns("ControlType")
      Me.m_dcControlName = MyBase.Columns("ControlName")
      Me.m_dcControlIndex = MyBase.Columns("ControlIndex")
      Me.m_dcReadDisableCode = MyBase.Columns("ReadDisableCode")
      Me.m_dcChangeDisableCode = MyBase.Columns("ChangeDisableCode")
      Me.m_dcColumnTitle = MyBase.Columns("ColumnTitle")
      Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
      Me.m_dcStoreID = MyBase.Columns("StoreID")
    End Sub

    ''' <summary>
    ''' Adds the eleven columns in ItemArray order. ID, ControlType, ControlName, ControlIndex,
    ''' ReadDisableCode, ChangeDisableCode and StoreID reject DBNull. The four nullable columns are
    ''' exactly those that have IsXNull and SetXNull helpers on the row.
    ''' </summary>
    Private Sub InitClass()
      Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcID)

      Me.m_dcFormName = New DataColumn("FormName", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcFormName.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcFormName)

      Me.m_dcClassName = New DataColumn("ClassName", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcClassName.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcClassName)

      Me.m_dcControlType = New DataColumn("ControlType", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcControlType.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcControlType)

      Me.m_dcControlName = New DataColumn("ControlName", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcControlName.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcControlName)

      Me.m_dcControlIndex = New DataColumn("ControlIndex", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcControlIndex.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcControlIndex)

      Me.m_dcReadDisableCode = New DataColumn("ReadDisableCode", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcReadDisableCode.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcReadDisableCode)

      Me.m_dcChangeDisableCode = New DataColumn("ChangeDisableCode", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcChangeDisableCode.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcChangeDisableCode)

      Me.m_dcColumnTitle = New DataColumn("ColumnTitle", GetType(System.String), Nothing, System.Data.MappingType.Element)
      Me.m_dcColumnTitle.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcColumnTitle)

      ' The timestamp is stored as a byte array and may be DBNull, which is also the state
      ' AddSecurityRow leaves it in.
      Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
      Me.m_dcDBTimeStamp.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcDBTimeStamp)

      Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      Me.m_dcStoreID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcStoreID)

    End Sub

    Public Function NewSecurityRow() As clsDrSecurity
      Return CType(Me.NewRow, clsDrSecurity)
    End Function

    ''' <summary>
    ''' Every row created by NewRow is built here, which is what makes the typed casts elsewhere in
    ''' this class valid.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New clsDrSecurity(builder)
    End Function

    Protected Overrides Function GetRowType() As System.Type
      ' The base class uses this type when it creates row arrays, which lets the Select results in
      ' the lookups below be cast to clsDrSecurity().
      Return GetType(clsDrSecurity)
    End Function

    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      ' The base handler runs first so the untyped RowChanged event fires before the typed one.
      ' SecurityRowChangedEvent is the hidden backing field of the VB event, so the argument
      ' object is only built when someone is subscribed.
      MyBase.OnRowChanged(e)
      If (Not (Me.SecurityRowChangedEvent) Is Nothing) Then
        RaiseEvent SecurityRowChanged(Me, _
                                      New clsDtSecurityRowChangeEventArgs(CType(e.Row, clsDrSecurity), _
                                      e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.SecurityRowChangingEvent) Is Nothing) Then
        RaiseEvent SecurityRowChanging(Me, _
                                       New clsDtSecurityRowChangeEventArgs(CType(e.Row, clsDrSecurity), _
                                       e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      ' After a delete, the row in the arguments is in the Deleted state, so handlers cannot read
      ' its current values through the typed properties.
      MyBase.OnRowDeleted(e)
      If (Not (Me.SecurityRowDeletedEvent) Is Nothing) Then
        RaiseEvent SecurityRowDeleted(Me, _
                                      New clsDtSecurityRowChangeEventArgs(CType(e.Row, clsDrSecurity), _
                                      e.Action))
      End If
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.SecurityRowDeletingEvent) Is Nothing) Then
        RaiseEvent SecurityRowDeleting(Me, _
                                       New clsDtSecurityRowChangeEventArgs(CType(e.Row, clsDrSecurity), _
                                       e.Action))
      End If
    End Sub

    Public Sub RemoveSecurityRow(ByVal row As clsDrSecurity)
      ' Remove takes the row out of the collection at once instead of marking it Deleted, so no
      ' pending delete remains in the table's changes.
      Me.Rows.Remove(row)
    End Sub

#End Region

  End Class

  ''' <summary>
  ''' Typed row whose properties read and write through the owning table's column fields instead of
  ''' looking up column names.
  ''' </summary>
  Friend Class clsDrSecurity
    Inherits DataRow

#Region "Member Variables"
    Private m_dtSecurity As clsDtSecurity
#End Region

#Region "Constructors"
    Friend Sub New(ByVal rb As DataRowBuilder)
      MyBase.New(rb)
      ' Caches the owning table as its typed class; this relies on the row having been built by
      ' clsDtSecurity.NewRowFromBuilder.
      Me.m_dtSecurity = CType(Me.Table, clsDtSecurity)
    End Sub

#End Region

#Region "Properites"
    Public Property ID() As Integer
      Get
        ' The column rejects DBNull, so this property has no null helper, but a DBNull value would
        ' surface as an unwrapped InvalidCastException.
        Return CType(Me(Me.m_dtSecurity.IDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtSecurity.IDColumn) = value
      End Set
    End Property

    Public Property FormName() As String
      Get
        Try
          ' Casting DBNull to String raises InvalidCastException, which is rethrown as
          ' StrongTypingException; call IsFormNameNull first when the value may be missing.
          Return CType(Me(Me.m_dtSecurity.FormNameColumn), String)
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'FormName' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtSecurity.FormNameColumn) = value
      End Set
    End Property

    Public Function IsFormNameNull() As Boolean
      Return Me.IsNull(Me.m_dtSecurity.FormNameColumn)
    End Function

    Public Sub SetFormNameNull()
      ' Stores DBNull, the value IsFormNameNull checks for and the getter refuses to return.
      Me(Me.m_dtSecurity.FormNameColumn) = System.Convert.DBNull
    End Sub

    Public Property ClassName() As String
      Get
        Try
          ' Uses the same DBNull-to-StrongTypingException pattern as FormName; check
          ' IsClassNameNull first.
          Return CType(Me(Me.m_dtSecurity.ClassNameColumn), String)
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'ClassName' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtSecurity.ClassNameColumn) = value
      End Set
    End Property

    Public Function IsClassNameNull() As Boolean
      Return Me.IsNull(Me.m_dtSecurity.ClassNameColumn)
    End Function

    Public Sub SetClassNameNull()
      Me(Me.m_dtSecurity.ClassNameColumn) = System.Convert.DBNull
    End Sub

    Public Property ControlType() As String
      Get
        ' No null handling here because InitClass marks this column as not allowing DBNull.
        Return CType(Me(Me.m_dtSecurity.ControlTypeColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtSecurity.ControlTypeColumn) = value
      End Set
    End Property

    Public Property ControlName() As String
      Get
        Return CType(Me(Me.m_dtSecurity.ControlNameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtSecurity.ControlNameColumn) = value
      End Set
    End Property

    Public Property ControlIndex() As Integer
      Get
        ' The cast applies to an Integer column; together with ControlType and ControlName, this
        ' appears to locate a control on a form.
        Return CType(Me(Me.m_dtSecurity.ControlIndexColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtSecurity.ControlIndexColumn) = value
      End Set
    End Property

    Public Property ReadDisableCode() As Integer
      Get
        Return CType(Me(Me.m_dtSecurity.ReadDisableCodeColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtSecurity.ReadDisableCodeColumn) = value
      End Set
    End Property

    Public Property ChangeDisableCode() As Integer
      Get
        Return CType(Me(Me.m_dtSecurity.ChangeDisableCodeColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtSecurity.ChangeDisableCodeColumn) = value
      End Set
    End Property

    Public Property ColumnTitle() As String
      Get
        Try
          ' The column is nullable, so a DBNull value is reported as StrongTypingException; check
          ' IsColumnTitleNull first.
          Return CType(Me(Me.m_dtSecurity.ColumnTitleColumn), String)
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'ColumnTitle' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As String)
        Me(Me.m_dtSecurity.ColumnTitleColumn) = value
      End Set
    End Property

    Public Function IsColumnTitleNull() As Boolean
      Return Me.IsNull(Me.m_dtSecurity.ColumnTitleColumn)
    End Function

    Public Sub SetColumnTitleNull()
      Me(Me.m_dtSecurity.ColumnTitleColumn) = System.Convert.DBNull
    End Sub

    Public Property DBTimeStamp() As Byte()
      Get
        Try
          ' Rows added through AddSecurityRow start with no timestamp, so check IsDBTimeStampNull
          ' before reading this property.
          Return CType(Me(Me.m_dtSecurity.DBTimeStampColumn), Byte())
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(ByVal value As Byte())
        Me(Me.m_dtSecurity.DBTimeStampColumn) = value
      End Set
    End Property

    Public Function IsDBTimeStampNull() As Boolean
      Return Me.IsNull(Me.m_dtSecurity.DBTimeStampColumn)
    End Function

    Public Sub SetDBTimeStampNull()
      Me(Me.m_dtSecurity.DBTimeStampColumn) = System.Convert.DBNull
    End Sub

    Public Property StoreID() As Integer
      Get
        ' StoreID is non-nullable and is always supplied by AddSecurityRow as its last argument.
        Return CType(Me(Me.m_dtSecurity.StoreIDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtSecurity.StoreIDColumn) = value
      End Set
    End Property

#End Region

  End Class

#Region "RowChanged Event Handler"
  ''' <summary>
  ''' Arguments for the typed row events: the affected row already cast to clsDrSecurity and the
  ''' action the base event reported; both are fixed at construction.
  ''' </summary>
  Friend Class clsDtSecurityRowChangeEventArgs
    Inherits EventArgs
    Private eventRow As clsDrSecurity
    Private eventAction As DataRowAction

    Public Sub New(ByVal row As clsDrSecurity, _
                   ByVal action As DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    Public ReadOnly Property Row() As clsDrSecurity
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

#End Region

#Region "Data Filtering"

#Region "Single Item"
  Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtSecurity, _
                                                ByVal ParamArray aspParams() As SqlParameter) _
                                                As clsDrSecurity

    Try
      'convert all the parameters into a single string filter value.
      Dim altrFilters As New List(Of String)
      ' Each parameter name minus its leading '@' must name a column; an unknown name makes Select
      ' throw, and that exception is wrapped below.
      For Each spCurrent As SqlParameter In aspParams
        ' check for invalid parameters for filtering
        If (Not spCurrent.ParameterName.StartsWith("@")) Then _
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                          spCurrent.ParameterName)
        'If you don't check for these things then you're likely to get
        'cast exceptions, like occurs if '.Value' is returned by colname
        If (TypeOf (spCurrent.Value) Is String) Then
          ' Strings are tested before IsNumeric so a value like "12" is compared as text.
          ' Apostrophes are doubled so a value such as it's becomes 'it''s' inside the filter.
          altrFilters.Add(spCurrent.ParameterName.Substring(1) & " = '" & _
                          CStr(spCurrent.Value).Replace("'", "''") & "'")
        ElseIf (TypeOf (spCurrent.Value) Is Boolean) Then
          ' CStr renders a Boolean as True or False, and the value is quoted so the filter engine
          ' converts it back for the column.
          altrFilters.Add(spCurrent.ParameterName.Substring(1) & " = '" & _
                          CStr(CBool(spCurrent.Value)) & "'")
        ElseIf (TypeOf (spCurrent.Value) Is Date) Then
          ' Dates are wrapped in # delimiters and formatted with the invariant culture, giving a
          ' month/day/year pattern that the filter parser reads regardless of the current culture.
          altrFilters.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, _
                                        spCurrent.ParameterName.Substring(1) & " = #{0}#", _
                                        spCurrent.Value))
        ElseIf (IsNumeric(spCurrent.Value)) Then
          ' The invariant number format keeps the decimal separator as a dot, so 2.5 becomes
          ' "ReadDisableCode = 2.5" on any machine culture.
          altrFilters.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, _
                                        spCurrent.ParameterName.Substring(1) & " = {0}", _
                                        spCurrent.Value))
        Else
          ' DBNull.Value passes none of the tests above and is reported here by its type name. A
          ' Value of Nothing also reaches this branch, and the GetType call then throws, which the
          ' outer catch wraps.
          Throw New ApplicationException("Cannot select by data type '" & _
                                         spCurrent.Value.GetType().ToString & _
                                         "' on field [" & _
                                         spCurrent.ParameterName.Substring(1) & "]")
        End If
      Next

      ' Filter the table and return the value
      Dim drRows() As clsDrSecurity = CType(dtTable.Select(String.Join(" AND ", altrFilters.ToArray())), _
                                           clsDrSecurity())

      ' When nothing matches, Select returns an empty array rather than Nothing, so the Length
      ' test decides the result; extra matches are ignored.
      If (drRows Is Nothing OrElse drRows.Length = 0) Then
        Return Nothing
      Else
        Return drRows(0)
      End If

    Catch ex As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown unchanged so it is not wrapped. Every other exception is
      ' wrapped with the method name, and the original is kept as the inner exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSecurity." & _
                                     "LookupDataRowFromTable" & _
                                     ": Error filtering data in table" & _
                                     " ""Security""" & ": " & _
                                     ex.Message, _
                                     ex)
    End Try

  End Function    'Lookup row based on SQL parameters passed in
#End Region

#Region "Multiple items"
  ''' <summary>
  ''' Uses the same filter rules as LookupDataRowFromTable but returns a new table holding copies of
  ''' every match. The result is empty rather than Nothing when no row matches, and edits to the
  ''' returned rows do not touch the source table.
  ''' </summary>
  Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtSecurity, _
                                                  ByVal ParamArray aspParams() As SqlParameter) _
                                                  As clsDtSecurity

    Try
      ' The parameterless constructor gives the result the same columns as the source, so
      ' ImportRow can match values by column name.
      Dim dtReturn As New clsDtSecurity
      'convert all the parameters into a single string filter value.
      Dim altrFilters As New List(Of String)
      For Each spCurrent As SqlParameter In aspParams
        ' check for invalid parameters for filtering
        If (Not spCurrent.ParameterName.StartsWith("@")) Then _
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                          spCurrent.ParameterName)
        'If you don't check for these things then you're likely to get
        'cast exceptions, like occurs if '.Value' is returned by colname
        If (TypeOf (spCurrent.Value) Is String) Then
          altrFilters.Add(spCurrent.ParameterName.Substring(1) & " = '" & _
                          CStr(spCurrent.Value).Replace("'", "''") & "'")
        ElseIf (TypeOf (spCurrent.Value) Is Boolean) Then
          altrFilters.Add(spCurrent.ParameterName.Substring(1) & " = '" & _
                          CStr(CBool(spCurrent.Value)) & "'")
        ElseIf (TypeOf (spCurrent.Value) Is Date) Then
          altrFilters.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, _
                                        spCurrent.ParameterName.Substring(1) & " = #{0}#", _
                                        spCurrent.Value))
        ElseIf (IsNumeric(spCurrent.Value)) Then
          altrFilters.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, _
                                        spCurrent.ParameterName.Substring(1) & " = {0}", _
                                        spCurrent.Value))
        Else
          Throw New ApplicationException("Cannot select by data type '" & _
                                         spCurrent.Value.GetType().ToString & _
                                         "' on field [" & _
                                         spCurrent.ParameterName.Substring(1) & "]")
        End If
      Next

      ' Filter the table and return the value
      Dim drRows() As clsDrSecurity = CType(dtTable.Select(String.Join(" AND ", altrFilters.ToArray())), _
                                            clsDrSecurity())
      If (drRows IsNot Nothing) Then
        For Each drCurrent As clsDrSecurity In drRows
          ' ImportRow copies each row's values and row state into the new table instead of moving
          ' the row, so the source table keeps its own rows.
          dtReturn.ImportRow(drCurrent)
        Next
      End If

      Return dtReturn

      ' send all exceptions to the calling routine
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSecurity." & _
                                     "LookupDataTableFromTable" & _
                                     ": Error filtering data in table" & _
                                     " ""Security""" & ": " & _
                                     ex.Message, _
                                     ex)

    End Try

  End Function    'Lookup table based on SQL parameters passed in
#End Region

#End Region

End Class
