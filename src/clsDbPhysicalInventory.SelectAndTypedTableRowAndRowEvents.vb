' Holds PhysicalInventory records in a strongly typed in-memory table and row, plus two shared
' helpers that filter such a table by a list of SqlParameter name/value pairs. The helpers turn
' each parameter into one clause of a DataTable.Select expression and join the clauses with AND.
' One helper returns the first match and the other returns a new table holding copies of every
' match. clsDtPhysicalInventory builds its nine columns and caches them in fields that
' clsDrPhysicalInventory reads through its owning table, and it re-raises the table's row events
' as typed events. Cloning and deserialization both call InitVars so that the cached column fields
' point at the new table's own columns.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbPhysicalInventory

#Region " Table clsDtPhysicalInventory "

  ''' <summary>
  ''' Returns the first row that Select yields for the combined filter, or Nothing when no row
  ''' matches. Each parameter name must start with "@", and the text after it is used as the column
  ''' name. With no parameters the filter is an empty string, which Select treats as matching all
  ''' rows.
  ''' </summary>
  Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtPhysicalInventory, ByVal ParamArray aspParams() As SqlParameter) As clsDrPhysicalInventory

    Dim adrSelects() As clsDrPhysicalInventory
    Dim alSelects As New List(Of String)
    Dim spThis As SqlParameter

    Try

      ' Each clause is formatted according to the runtime type of the value. For example, @Code
      ' with the value O'Neil becomes Code = 'O''Neil', because doubling the quote keeps the
      ' literal closed.
      For Each spThis In aspParams
        If Not spThis.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
        ElseIf TypeOf spThis.Value Is String Then
          alSelects.Add(spThis.ParameterName.Substring(1) & " = '" & _
                        CType(spThis.Value, String).Replace("'", "''") & "'")
        ElseIf TypeOf spThis.Value Is Boolean Then
          ' A Boolean is compared as the quoted text 'True' or 'False', which the Select
          ' expression converts to the column's type.
          alSelects.Add(spThis.ParameterName.Substring(1) & " = '" & _
                        CType(spThis.Value, Boolean).ToString & "'")
        ElseIf TypeOf spThis.Value Is Date Then
          ' A date is written with invariant formatting inside # delimiters, the literal form that
          ' Select expressions expect, so the current culture's day and month order cannot change
          ' how the date is read.
          alSelects.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                        spThis.ParameterName.Substring(1) & " = #{0}#", _
                        spThis.Value))
        ElseIf IsNumeric(spThis.Value) Then
            ' Strings were already handled above, so this branch receives numeric values. The
            ' invariant number format keeps the decimal separator as a period: for example, 2.5
            ' gives Status = 2.5 rather than 2,5.
            alSelects.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                         spThis.ParameterName.Substring(1) & " = {0}", _
                         spThis.Value))
        Else
          ' Any other type, such as the Byte() that the DBTimeStamp column holds, cannot be
          ' expressed in the filter and is rejected here.
          Throw New ApplicationException("Cannot select by data type '" & _
                                          spThis.Value.GetType.ToString & _
                                          "' on field [" & _
                                          spThis.ParameterName.Substring(1) & "]")
        End If
      Next spThis

      ' The cast to clsDrPhysicalInventory() succeeds because Select sizes its result array from
      ' GetRowType, which this table overrides.
      adrSelects = CType(dtTable.Select(String.Join(" AND ", alSelects.ToArray)),  _
                         clsDrPhysicalInventory())

      ' Select returns an empty array when nothing matches, so the Length test is the case that
      ' normally applies.
      If adrSelects Is Nothing OrElse adrSelects.Length = 0 Then
        Return Nothing
      Else
        Return adrSelects(0)
      End If

    Catch ex As System.Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged, while every other error is wrapped with the method
      ' name and kept as the inner exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.LookupDataRowFromTable: Error filtering data in table ""PhysicalInventory"": " & ex.Message, ex)
    End Try

  End Function


  ''' <summary>
  ''' Uses the same filter rules as LookupDataRowFromTable but copies every matching row into a new
  ''' table and leaves dtTable itself unchanged. When nothing matches, the result is an empty table
  ''' that still has the full schema.
  ''' </summary>
  Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtPhysicalInventory, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory

    Dim adrSelects() As clsDrPhysicalInventory
    Dim alSelects As New List(Of String)
    Dim spThis As SqlParameter
    Dim dtResultTable As clsDtPhysicalInventory
    Dim drThis As clsDrPhysicalInventory

    Try

      ' The parameterless constructor gives the result table the same nine columns, which
      ' ImportRow needs so that it can place each value by column name.
      dtResultTable = New clsDtPhysicalInventory

      For Each spThis In aspParams
        If Not spThis.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
        ElseIf TypeOf spThis.Value Is String Then
          alSelects.Add(spThis.ParameterName.Substring(1) & " = '" & _
                        CType(spThis.Value, String).Replace("'", "''") & "'")
        ElseIf TypeOf spThis.Value Is Boolean Then
          alSelects.Add(spThis.ParameterName.Substring(1) & " = '" & _
                        CType(spThis.Value, Boolean).ToString & "'")
        ElseIf TypeOf spThis.Value Is Date Then
          alSelects.Add(String.Format( _
                        System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                        spThis.ParameterName.Substring(1) & " = #{0}#", _
                        spThis.Value))
        ElseIf IsNumeric(spThis.Value) Then
            alSelects.Add(String.Format( _
                          System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                          spThis.ParameterName.Substring(1) & " = {0}", _
                          spThis.Value))
        Else
          Throw New ApplicationException("Cannot select by data type '" & _
                                          spThis.Value.GetType.ToString & _
                                          "' on field [" & _
                                          spThis.ParameterName.Substring(1) & "]")
        End If
      Next spThis

      adrSelects = CType(dtTable.Select(String.Join(" AND ", alSelects.ToArray)), _
                        clsDrPhysicalInventory())

      If Not adrSelects Is Nothing Then
        For Each drThis In adrSelects
          ' ImportRow copies the row's values and row state into dtResultTable, so edits to the
          ' returned rows do not affect dtTable.
          dtResultTable.ImportRow(drThis)
        Next drThis
      End If

      Return dtResultTable

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.LookupDataTableFromTable: Error filtering data in table ""PhysicalInventory"": " & ex.Message, ex)
    End Try

  End Function


  ''' <summary>
  ''' Typed table whose column properties, row factory overrides and typed events let callers work
  ''' with clsDrPhysicalInventory rows instead of untyped DataRow objects.
  ''' </summary>
  Friend Class clsDtPhysicalInventory
    Inherits TypedTableBase(Of clsDrPhysicalInventory)

    ''' <summary>
    ''' These column references are set either by InitClass, which creates the columns, or by
    ''' InitVars, which finds existing columns by name. The row properties read the columns through
    ''' them.
    ''' </summary>
    Private m_dcID As DataColumn
    Private m_dcStoreID As DataColumn
    Private m_dcOpenTime As DataColumn
    Private m_dcCloseTime As DataColumn
    Private m_dcStatus As DataColumn
    Private m_dcLastRefresh As DataColumn
    Private m_dcDescription As DataColumn
    Private m_dcCode As DataColumn
    Private m_dcDBTimeStamp As DataColumn

    ''' <summary>
    ''' Creates the schema for a new, empty table. BeginInit and EndInit bracket the column
    ''' creation.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "PhysicalInventory"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies table-level settings from another table but creates no columns and does not call
    ''' InitVars. CaseSensitive, Locale and Namespace are copied only when they differ from the
    ''' owning DataSet's values, so table.DataSet must not be Nothing.
    ''' </summary>
    Friend Sub New(ByVal table As DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If table.CaseSensitive <> table.DataSet.CaseSensitive Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If table.Locale.ToString <> table.DataSet.Locale.ToString Then
        Me.Locale = table.Locale
      End If
      If table.Namespace <> table.DataSet.Namespace Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    ''' <summary>
    ''' The base constructor restores the columns from the serialized data, and InitVars then points
    ''' the cached fields at them.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return m_dcID
      End Get
    End Property

    Public ReadOnly Property StoreIDColumn() As DataColumn
      Get
        Return m_dcStoreID
      End Get
    End Property

    Public ReadOnly Property OpenTimeColumn() As DataColumn
      Get
        Return m_dcOpenTime
      End Get
    End Property

    Public ReadOnly Property CloseTimeColumn() As DataColumn
      Get
        Return m_dcCloseTime
      End Get
    End Property

    Public ReadOnly Property StatusColumn() As DataColumn
      Get
        Return m_dcStatus
      End Get
    End Property

    Public ReadOnly Property LastRefreshColumn() As DataColumn
      Get
        Return m_dcLastRefresh
      End Get
    End Property

    Public ReadOnly Property DescriptionColumn() As DataColumn
      Get
        Return m_dcDescription
      End Get
    End Property

    Public ReadOnly Property CodeColumn() As DataColumn
      Get
        Return m_dcCode
      End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return m_dcDBTimeStamp
      End Get
    End Property

    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' Casts the row at the given position. An index outside 0 to Count - 1 fails in the Rows
    ''' collection.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrPhysicalInventory
      Get
        Return CType(Me.Rows(index), clsDrPhysicalInventory)
      End Get
    End Property

    ''' <summary>
    ''' The four typed events are raised by the OnRow overrides below, each one after the matching
    ''' base event.
    ''' </summary>
    Public Event PhysicalInventoryRowChanging As PhysicalInventoryRowChangeEventHandler

    Public Event PhysicalInventoryRowChanged As PhysicalInventoryRowChangeEventHandler

    Public Event PhysicalInventoryRowDeleting As PhysicalInventoryRowChangeEventHandler

    Public Event PhysicalInventoryRowDeleted As PhysicalInventoryRowChangeEventHandler

    Public Overloads Sub AddPhysicalInventoryRow(ByVal row As clsDrPhysicalInventory)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' The eight values fill the columns in order from ID to Code. Because the array is one entry
    ''' shorter than the column count, DBTimeStamp is not set by this call. Rows.Add then applies
    ''' the AllowDBNull rules set in InitClass.
    ''' </summary>
    Public Overloads Function AddPhysicalInventoryRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal OpenTime As Date, ByVal CloseTime As Date, ByVal Status As Integer, ByVal LastRefresh As Date, ByVal Description As String, ByVal Code As String) As clsDrPhysicalInventory
      Dim drNew As clsDrPhysicalInventory = CType(Me.NewRow, clsDrPhysicalInventory)
      Dim aoValues() As Object = New Object() {ID, StoreID, OpenTime, CloseTime, Status, LastRefresh, Description, Code}
      drNew.ItemArray = aoValues
      Me.Rows.Add(drNew)
      Return drNew
    End Function

    ''' <summary>
    ''' The base Clone copies the column schema into an instance from CreateInstance. Without
    ''' InitVars, the clone's column fields would stay Nothing, and every typed row property would
    ''' then fail.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim dtClone As clsDtPhysicalInventory = CType(MyBase.Clone, clsDtPhysicalInventory)
      dtClone.InitVars()
      Return dtClone
    End Function

    Protected Overrides Function CreateInstance() As DataTable
      Return New clsDtPhysicalInventory
    End Function

    ''' <summary>
    ''' Looks each column up by name. A column missing from the table leaves its field set to
    ''' Nothing.
    ''' </summary>
    Friend Sub InitVars()
      m_dcID = Me.Columns("ID")
      m_dcStoreID = Me.Columns("StoreID")
      m_dcOpenTime = Me.Columns("OpenTime")
      m_dcCloseTime = Me.Columns("CloseTime")
      m_dcStatus = Me.Columns("Status")
      m_dcLastRefresh = Me.Columns("LastRefresh")
      m_dcDescription = Me.Columns("Description")
      m_dcCode = Me.Columns("Code")
      m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
    End Sub

    ''' <summary>
    ''' ID, StoreID, Status, Description and Code reject DBNull. OpenTime, CloseTime, LastRefresh
    ''' and DBTimeStamp accept it, which is why only those four have IsXNull and SetXNull helpers on
    ''' the row.
    ''' </summary>
    Private Sub InitClass()
      m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
      m_dcID.AllowDBNull = False
      Me.Columns.Add(m_dcID)
      m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
      m_dcStoreID.AllowDBNull = False
      Me.Columns.Add(m_dcStoreID)
      m_dcOpenTime = New DataColumn("OpenTime", GetType(Date), Nothing, MappingType.Element)
      m_dcOpenTime.AllowDBNull = True
      Me.Columns.Add(m_dcOpenTime)
      m_dcCloseTime = New DataColumn("CloseTime", GetType(Date), Nothing, MappingType.Element)
      m_dcCloseTime.AllowDBNull = True
      Me.Columns.Add(m_dcCloseTime)
      m_dcStatus = New DataColumn("Status", GetType(Integer), Nothing, MappingType.Element)
      m_dcStatus.AllowDBNull = False
      Me.Columns.Add(m_dcStatus)
      m_dcLastRefresh = New DataColumn("LastRefresh", GetType(Date), Nothing, MappingType.Element)
      m_dcLastRefresh.AllowDBNull = True
      Me.Columns.Add(m_dcLastRefresh)
      m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
      m_dcDescription.AllowDBNull = False
      Me.Columns.Add(m_dcDescription)
      m_dcCode = New DataColumn("Code", GetType(String), Nothing, MappingType.Element)
      m_dcCode.AllowDBNull = False
      Me.Columns.Add(m_dcCode)
      m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
      m_dcDBTimeStamp.AllowDBNull = True
      Me.Columns.Add(m_dcDBTimeStamp)
    End Sub

    Public Function NewPhysicalInventoryRow() As clsDrPhysicalInventory
      Return CType(Me.NewRow, clsDrPhysicalInventory)
    End Function

    ''' <summary>
    ''' NewRow calls this factory, so every row in the table is a clsDrPhysicalInventory, which the
    ''' casts in this file depend on.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New clsDrPhysicalInventory(builder)
    End Function

    Protected Overrides Function GetRowType() As System.Type
      Return GetType(clsDrPhysicalInventory)
    End Function

    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      ' The base handler runs first, so untyped RowChanged subscribers are notified before typed
      ' subscribers.
      RaiseEvent PhysicalInventoryRowChanged(Me, New clsDtPhysicalInventoryRowChangeEventArgs(CType(e.Row, clsDrPhysicalInventory), e.Action))
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      RaiseEvent PhysicalInventoryRowChanging(Me, New clsDtPhysicalInventoryRowChangeEventArgs(CType(e.Row, clsDrPhysicalInventory), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      RaiseEvent PhysicalInventoryRowDeleted(Me, New clsDtPhysicalInventoryRowChangeEventArgs(CType(e.Row, clsDrPhysicalInventory), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      RaiseEvent PhysicalInventoryRowDeleting(Me, New clsDtPhysicalInventoryRowChangeEventArgs(CType(e.Row, clsDrPhysicalInventory), e.Action))
    End Sub

    Public Sub RemovePhysicalInventoryRow(ByVal row As clsDrPhysicalInventory)
      Me.Rows.Remove(row)
    End Sub

    Public Delegate Sub PhysicalInventoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPhysicalInventoryRowChangeEventArgs)

  End Class


  ''' <summary>
  ''' Typed row whose properties read and write values through the column references cached on its
  ''' owning table.
  ''' </summary>
  Friend Class clsDrPhysicalInventory
    Inherits DataRow

    Private m_dtPhysicalInventory As clsDtPhysicalInventory

    Friend Sub New(ByVal rb As DataRowBuilder)
      MyBase.New(rb)
      ' The owning table is captured once, when the row is built. Every property depends on that
      ' table's column fields having been set.
      m_dtPhysicalInventory = CType(Me.Table, clsDtPhysicalInventory)
    End Sub

    Public Property ID() As Integer
      Get
        ' Required columns have no null helpers. A cast of DBNull here would raise an
        ' InvalidCastException directly, without any wrapping.
        Return CType(Me(m_dtPhysicalInventory.IDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(m_dtPhysicalInventory.IDColumn) = value
      End Set
    End Property

    Public Property StoreID() As Integer
      Get
        Return CType(Me(m_dtPhysicalInventory.StoreIDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(m_dtPhysicalInventory.StoreIDColumn) = value
      End Set
    End Property

    Public Property OpenTime() As Date
      Get
        Try
          ' Casting DBNull to Date raises an InvalidCastException, which is rethrown as a
          ' StrongTypingException. Call IsOpenTimeNull first when the value can be missing.
          Return CType(Me(m_dtPhysicalInventory.OpenTimeColumn), Date)
        Catch ex As InvalidCastException
          Throw New StrongTypingException("The value for column 'OpenTime' in table 'dtDataTable' is DBNull.", ex)
        End Try
      End Get
      Set(ByVal value As Date)
        Me(m_dtPhysicalInventory.OpenTimeColumn) = value
      End Set
    End Property

    Public Function IsOpenTimeNull() As Boolean
      Return Me.IsNull(m_dtPhysicalInventory.OpenTimeColumn)
    End Function

    Public Sub SetOpenTimeNull()
      ' Stores DBNull, which this column allows. The OpenTime getter throws until a new date is
      ' assigned.
      Me(m_dtPhysicalInventory.OpenTimeColumn) = System.Convert.DBNull
    End Sub

    Public Property CloseTime() As Date
      Get
        Try
          ' Behaves like OpenTime: a DBNull value surfaces as a StrongTypingException, so check
          ' IsCloseTimeNull first.
          Return CType(Me(m_dtPhysicalInventory.CloseTimeColumn), Date)
        Catch ex As InvalidCastException
          Throw New StrongTypingException("The value for column 'CloseTime' in table 'dtDataTable' is DBNull.", ex)
        End Try
      End Get
      Set(ByVal value As Date)
        Me(m_dtPhysicalInventory.CloseTimeColumn) = value
      End Set
    End Property

    Public Function IsCloseTimeNull() As Boolean
      Return Me.IsNull(m_dtPhysicalInventory.CloseTimeColumn)
    End Function

    Public Sub SetCloseTimeNull()
      Me(m_dtPhysicalInventory.CloseTimeColumn) = System.Convert.DBNull
    End Sub

    Public Property Status() As Integer
      Get
        Return CType(Me(m_dtPhysicalInventory.StatusColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(m_dtPhysicalInventory.StatusColumn) = value
      End Set
    End Property

    Public Property LastRefresh() As Date
      Get
        Try
          ' Behaves like OpenTime: a DBNull value surfaces as a StrongTypingException, so check
          ' IsLastRefreshNull first.
          Return CType(Me(m_dtPhysicalInventory.LastRefreshColumn), Date)
        Catch ex As InvalidCastException
          Throw New StrongTypingException("The value for column 'LastRefresh' in table 'dtDataTable' is DBNull.", ex)
        End Try
      End Get
      Set(ByVal value As Date)
        Me(m_dtPhysicalInventory.LastRefreshColumn) = value
      End Set
    End Property

    Public Function IsLastRefreshNull() As Boolean
      Return Me.IsNull(m_dtPhysicalInventory.LastRefreshColumn)
    End Function

    Public Sub SetLastRefreshNull()
      Me(m_dtPhysicalInventory.LastRefreshColumn) = System.Convert.DBNull
    End Sub

    Public Property Description() As String
      Get
        ' Description is marked AllowDBNull False, so it has no null helper, and this cast assumes
        ' a string is stored.
        Return CType(Me(m_dtPhysicalInventory.DescriptionColumn), String)
      End Get
      Set(ByVal value As String)
        Me(m_dtPhysicalInventory.DescriptionColumn) = value
      End Set
    End Property

    Public Property Code() As String
      Get
        Return CType(Me(m_dtPhysicalInventory.CodeColumn), String)
      End Get
      Set(ByVal value As String)
        Me(m_dtPhysicalInventory.CodeColumn) = value
      End Set
    End Property

    Public Property DBTimeStamp() As Byte()
      Get
        Try
          ' The byte array is returned as stored in the row. A DBNull value surfaces as a
          ' StrongTypingException, so check IsDBTimeStampNull first.
          Return CType(Me(m_dtPhysicalInventory.DBTimeStampColumn), Byte())
        Catch ex As InvalidCastException
          Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", ex)
        End Try
      End Get
      Set(ByVal value As Byte())
        Me(m_dtPhysicalInventory.DBTimeStampColumn) = value
      End Set
    End Property

    Public Function IsDBTimeStampNull() As Boolean
      Return Me.IsNull(m_dtPhysicalInventory.DBTimeStampColumn)
    End Function

    Public Sub SetDBTimeStampNull()
      Me(m_dtPhysicalInventory.DBTimeStampColumn) = System.Convert.DBNull
    End Sub

  End Class


  ''' <summary>
  ''' Carries the typed row and the DataRowAction from the table's row events to subscribers of its
  ''' typed events.
  ''' </summary>
  Friend Class clsDtPhysicalInventoryRowChangeEventArgs
    Inherits EventArgs

    Private eventRow As clsDrPhysicalInventory
    Private eventAction As DataRowAction

    Public Sub New(ByVal row As clsDrPhysicalInventory, ByVal action As DataRowAction)
      MyBase.New()
      eventRow = row
      eventAction = action
    End Sub

    Public ReadOnly Property Row() As clsDrPhysicalInventory
      Get
        Return eventRow
      End Get
    End Property

    Public ReadOnly Property Action() As DataRowAction
      Get
        Return eventAction
      End Get
    End Property

  End Class


#End Region

End Class
