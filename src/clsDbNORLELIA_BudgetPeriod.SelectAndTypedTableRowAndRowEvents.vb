' Filters an in-memory budget-period table by equality on columns, and defines the typed table,
' row and event-argument classes it works with. LookupDataTableFromTable turns each SqlParameter
' into one clause of a DataTable.Select expression, runs that on the source table and imports the
' matching rows into a new clsDtNORLELIA_BudgetPeriod. The typed table keeps its six DataColumn
' objects in fields. InitClass fills those fields when it creates the columns, and InitVars
' refills them by name when the columns came from somewhere else. Each typed row caches its owning
' table when it is built and reaches every column through those cached references. The table's
' four row-event overrides re-raise each base event as a typed event.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient ' add reference to 'System.Data.dll' via menu Project/Add Reference... 

Partial Friend NotInheritable Class clsDbNORLELIA_BudgetPeriod


    ''' <summary>
    ''' The source table is only read. Matching rows are copied by ImportRow into a separate table,
    ''' so edits to the result do not touch dtTable, and imported rows keep their original RowState
    ''' and values.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable( _
                 ByVal dtTable As clsDtNORLELIA_BudgetPeriod, _
                 ByVal ParamArray aspParams() As SqlParameter _
                  ) As clsDtNORLELIA_BudgetPeriod
        '-----------------------------------------------------------------------------
        ' procedure to return a typed DataTable for a select on the existing DataTable
        ' - built from only those rows where field values equate to those passed in
        '   the parameters. Includes all fields and rows from the existing DataTable
        '   where no parameters are passed.
        '
        ' Parameters:
        '   dtTable         : the typed table to filter
        '   aspParams()     : an array of SQLParameter objects containing the
        '                     column-to-filter-by and the value-to-match
        '-----------------------------------------------------------------------------
        Dim aryRows() As clsDrNORLELIA_BudgetPeriod
        Dim drRow As clsDrNORLELIA_BudgetPeriod
        Dim dt As clsDtNORLELIA_BudgetPeriod
        ' Collects one "column = literal" clause per parameter. The clauses are joined with AND,
        ' so every condition must hold for a row to match.
        Dim asWhere As New List(Of String)
        Dim sqlParam As SqlParameter

        Try
            ' The result table is created before any parsing, so an empty but fully columned table
            ' comes back when nothing matches.
            dt = New clsDtNORLELIA_BudgetPeriod

            For Each sqlParam In aspParams
                ' The column name is the parameter name with its first character removed. A name
                ' like "BGID" without "@" is rejected here rather than having its first letter
                ' dropped. This exception is also caught below and wrapped with the method prefix.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Branch order matters: strings are tested before IsNumeric, so a numeric-looking
                ' string such as "12" is still quoted as text.
                If TypeOf sqlParam.Value Is String Then
                    ' Embedded single quotes are doubled for the Select syntax. For example, a
                    ' value of O'Neil on @Name becomes Name = 'O''Neil'.
                    asWhere.Add(sqlParam.ParameterName.Substring(1) & " = '" & CStr(sqlParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf sqlParam.Value Is Boolean Then
                    ' CStr on a Boolean gives True or False, written in quotes, for example
                    ' EFTType = 'True'.
                    asWhere.Add(sqlParam.ParameterName.Substring(1) & " = '" & CStr(CType(sqlParam.Value, Boolean)) & "'")
                ElseIf TypeOf sqlParam.Value Is Date Then
                    ' Dates go inside # delimiters and are formatted with the invariant culture,
                    ' so the expression parses the same way whatever the current culture is.
                    asWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     sqlParam.ParameterName.Substring(1) & " = #{0}#", sqlParam.Value))
                ElseIf IsNumeric(sqlParam.Value) Then
                    ' Numbers are formatted with the invariant culture so that a decimal value
                    ' uses a point, not a culture comma. For example, @BGID = 5 and @BudgetPeriod
                    ' = 3 give "BGID = 5 AND BudgetPeriod = 3".
                    asWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     sqlParam.ParameterName.Substring(1) & " = {0}", sqlParam.Value))
                Else
                    ' Any other value type lands here, including DBNull.Value, which is neither
                    ' string, Boolean, Date nor numeric. Equality on NULL therefore cannot be
                    ' expressed through this method.
                    Throw New ApplicationException("Cannot select by data type '" & sqlParam.Value.GetType.ToString _
                     & "' on field [" & sqlParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' With no parameters, Join gives an empty string and Select returns every row. The
            ' cast to the typed array works because GetRowType makes Select build its array with
            ' that element type.
            aryRows = CType(dtTable.Select(String.Join(" AND ", asWhere.ToArray)), clsDrNORLELIA_BudgetPeriod())
            If Not aryRows Is Nothing Then
                For Each drRow In aryRows
                    ' ImportRow copies the row into dt. A row that still belongs to dtTable cannot
                    ' be added directly to a second table.
                    dt.ImportRow(drRow)
                Next
            End If

        Catch exThread As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not wrapped as an
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Every other failure, including the validation exceptions thrown above and any error
            ' from parsing the Select expression, is wrapped with the method name and table name.
            ' The original exception is kept as the inner exception.
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.LookupDataTableFromTable: " _
             & "Error filtering data in table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Strongly typed DataTable. Its columns are created in InitClass, and the typed events are
    ''' raised after the base DataTable events.
    ''' </summary>
    Friend Class clsDtNORLELIA_BudgetPeriod
        Inherits TypedTableBase(Of clsDrNORLELIA_BudgetPeriod)

        ''' <summary>
        ''' Cached column references that give the row accessors fast access without a name lookup.
        ''' They must be re-pointed by InitVars whenever the columns are rebuilt.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcEFTType As DataColumn
        Private m_dcBGID As DataColumn
        Private m_dcBudgetPeriod As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        ''' <summary>
        ''' Typed counterparts of RowChanging, RowChanged, RowDeleting and RowDeleted. Each is
        ''' raised only after the matching base event has run.
        ''' </summary>
        Public Event NORLELIA_BudgetPeriodRowChanging As NORLELIA_BudgetPeriodRowChangeEventHandler
        Public Event NORLELIA_BudgetPeriodRowChanged As NORLELIA_BudgetPeriodRowChangeEventHandler
        Public Event NORLELIA_BudgetPeriodRowDeleting As NORLELIA_BudgetPeriodRowChangeEventHandler
        Public Event NORLELIA_BudgetPeriodRowDeleted As NORLELIA_BudgetPeriodRowChangeEventHandler

        Public Delegate Sub NORLELIA_BudgetPeriodRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtNORLELIA_BudgetPeriodRowChangeEventArgs)

        ''' <summary>
        ''' BeginInit and EndInit enclose the column creation, and the table name is set before the
        ''' columns are built.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "NORLELIA_BudgetPeriod"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings and creates no columns, so the column fields stay
        ''' Nothing until InitVars runs after columns exist. It reads table.DataSet, so the passed
        ''' table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when they differ from the
            ' DataSet's values, which leaves the rest inherited.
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
        ''' The base constructor restores the columns from the serialized data, so InitVars only has
        ''' to bind the fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                          ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property EFTTypeColumn() As DataColumn
            Get
                Return Me.m_dcEFTType
            End Get
        End Property

        Public ReadOnly Property BGIDColumn() As DataColumn
            Get
                Return Me.m_dcBGID
            End Get
        End Property

        Public ReadOnly Property BudgetPeriodColumn() As DataColumn
            Get
                Return Me.m_dcBudgetPeriod
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        ''' <summary>
        ''' Counts every row in Rows, including rows marked Deleted that have not yet been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count - 1 raises the Rows collection's own exception.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrNORLELIA_BudgetPeriod
            Get
                Return CType(Me.Rows(index), clsDrNORLELIA_BudgetPeriod)
            End Get
        End Property

        Public Sub AddNORLELIA_BudgetPeriodRow(ByVal row As clsDrNORLELIA_BudgetPeriod)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Fills five of the six columns by position. DBTimeStamp is left at DBNull because the
        ''' value array is one element shorter than the column list. Adding the row raises the typed
        ''' RowChanging and RowChanged events with the Add action.
        ''' </summary>
        Public Function AddNORLELIA_BudgetPeriodRow(ByVal ID As Integer, ByVal EFTType As Integer, ByVal BGID As Integer, _
                                                 ByVal BudgetPeriod As Integer, ByVal LastUpdated As Date) As clsDrNORLELIA_BudgetPeriod
            Dim rowNORLELIA_BudgetPeriod As clsDrNORLELIA_BudgetPeriod = CType(Me.NewRow(), clsDrNORLELIA_BudgetPeriod)
            ' The order of the values must match the column order set in InitClass, because
            ' ItemArray assigns by position.
            Dim columnValuesArray() As Object = New Object() {ID, EFTType, BGID, BudgetPeriod, LastUpdated}
            rowNORLELIA_BudgetPeriod.ItemArray = columnValuesArray
            Me.Rows.Add(rowNORLELIA_BudgetPeriod)
            Return rowNORLELIA_BudgetPeriod
        End Function

        ''' <summary>
        ''' MyBase.Clone builds the copy through CreateInstance. InitVars then points the fields at
        ''' the clone's own columns, not those of the source.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtNORLELIA_BudgetPeriod = CType(MyBase.Clone(), clsDtNORLELIA_BudgetPeriod)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtNORLELIA_BudgetPeriod()
        End Function

        ''' <summary>
        ''' Binds each field by column name. A column that is missing leaves its field Nothing, and
        ''' any row accessor that uses it then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcEFTType = Me.Columns("EFTType")
            Me.m_dcBGID = Me.Columns("BGID")
            Me.m_dcBudgetPeriod = Me.Columns("BudgetPeriod")
            Me.m_dcLastUpdated = Me.Columns("LastUpdated")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' Columns are added in the order ID, EFTType, BGID, BudgetPeriod, LastUpdated,
        ''' DBTimeStamp. ItemArray assignment depends on this order. ID does not allow DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcEFTType = New DataColumn("EFTType", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcEFTType.AllowDBNull = True
            Me.Columns.Add(Me.m_dcEFTType)
            Me.m_dcBGID = New DataColumn("BGID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcBGID.AllowDBNull = True
            Me.Columns.Add(Me.m_dcBGID)
            Me.m_dcBudgetPeriod = New DataColumn("BudgetPeriod", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcBudgetPeriod.AllowDBNull = True
            Me.Columns.Add(Me.m_dcBudgetPeriod)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(Date), Nothing, MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = True
            Me.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' NewRow calls NewRowFromBuilder, so the result is already the typed row. It is detached
        ''' until it is passed to AddNORLELIA_BudgetPeriodRow.
        ''' </summary>
        Public Function NewNORLELIA_BudgetPeriodRow() As clsDrNORLELIA_BudgetPeriod
            Return CType(Me.NewRow(), clsDrNORLELIA_BudgetPeriod)
        End Function

        ''' <summary>
        ''' Every row this table creates, whether through NewRow, Select or ImportRow, goes through
        ''' here, which is why the casts to clsDrNORLELIA_BudgetPeriod elsewhere hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNORLELIA_BudgetPeriod(builder)
        End Function

        ''' <summary>
        ''' Select builds its result array from this type, which is what lets the result of Select
        ''' be cast to a clsDrNORLELIA_BudgetPeriod array.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(clsDrNORLELIA_BudgetPeriod)
        End Function

        ''' <summary>
        ''' Base listeners run first and then typed listeners. The row is cast to the typed class,
        ''' which the NewRowFromBuilder override guarantees.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent NORLELIA_BudgetPeriodRowChanged(Me, New clsDtNORLELIA_BudgetPeriodRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_BudgetPeriod), e.Action))
        End Sub

        ''' <summary>
        ''' If a base RowChanging handler throws to cancel the change, the typed Changing event is
        ''' not raised.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent NORLELIA_BudgetPeriodRowChanging(Me, New clsDtNORLELIA_BudgetPeriodRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_BudgetPeriod), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent NORLELIA_BudgetPeriodRowDeleted(Me, New clsDtNORLELIA_BudgetPeriodRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_BudgetPeriod), e.Action))
        End Sub

        ''' <summary>
        ''' After Delete, the row still belongs to the table with RowState Deleted until the changes
        ''' are accepted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent NORLELIA_BudgetPeriodRowDeleting(Me, New clsDtNORLELIA_BudgetPeriodRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_BudgetPeriod), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove detaches the row at once, which differs from Delete, which only marks it.
        ''' </summary>
        Public Sub RemoveNORLELIA_BudgetPeriodRow(ByVal row As clsDrNORLELIA_BudgetPeriod)
            Me.Rows.Remove(row)
        End Sub

    End Class

    ''' <summary>
    ''' Typed row for the NORLELIA_BudgetPeriod table. Nullable columns have Is...Null and Set...Null
    ''' helpers.
    ''' </summary>
    Friend Class clsDrNORLELIA_BudgetPeriod
        Inherits DataRow

        ''' <summary>
        ''' Set once from Me.Table in the constructor. Every property below reads its column through
        ''' this reference.
        ''' </summary>
        Private m_dtNORLELIA_BudgetPeriod As clsDtNORLELIA_BudgetPeriod

        ''' <summary>
        ''' DataRowBuilder rows are created only by the table, so Me.Table is already set here and
        ''' is the typed table.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNORLELIA_BudgetPeriod = CType(Me.Table, clsDtNORLELIA_BudgetPeriod)
        End Sub

        ''' <summary>
        ''' ID has no null check or wrapper because InitClass sets AllowDBNull = False for it.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CInt(Me(Me.m_dtNORLELIA_BudgetPeriod.IDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_BudgetPeriod.IDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The setter takes an Integer, so it cannot store DBNull. SetEFTTypeNull is the only way
        ''' to clear the value.
        ''' </summary>
        Public Property EFTType() As Integer
            Get
                Try
                    Return CInt(Me(Me.m_dtNORLELIA_BudgetPeriod.EFTTypeColumn))
                Catch e As InvalidCastException
                    ' CInt on DBNull throws InvalidCastException, which is turned into
                    ' StrongTypingException. Callers should test IsEFTTypeNull before reading.
                    ' BGID, BudgetPeriod and LastUpdated follow the same pattern.
                    Throw New StrongTypingException("The value for column 'EFTType' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_BudgetPeriod.EFTTypeColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when the field holds DBNull. That is the case for a new row until a value is set,
        ''' except when the row was filled by AddNORLELIA_BudgetPeriodRow.
        ''' </summary>
        Public Function IsEFTTypeNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_BudgetPeriod.EFTTypeColumn)
        End Function

        ''' <summary>
        ''' Convert.DBNull is DBNull.Value. Assigning it goes through the normal change path, so the
        ''' typed RowChanging and RowChanged events fire.
        ''' </summary>
        Public Sub SetEFTTypeNull()
            Me(Me.m_dtNORLELIA_BudgetPeriod.EFTTypeColumn) = Convert.DBNull
        End Sub

        Public Property BGID() As Integer
            Get
                Try
                    Return CInt(Me(Me.m_dtNORLELIA_BudgetPeriod.BGIDColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'BGID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_BudgetPeriod.BGIDColumn) = value
            End Set
        End Property

        Public Function IsBGIDNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_BudgetPeriod.BGIDColumn)
        End Function

        Public Sub SetBGIDNull()
            Me(Me.m_dtNORLELIA_BudgetPeriod.BGIDColumn) = Convert.DBNull
        End Sub

        Public Property BudgetPeriod() As Integer
            Get
                Try
                    Return CInt(Me(Me.m_dtNORLELIA_BudgetPeriod.BudgetPeriodColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'BudgetPeriod' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_BudgetPeriod.BudgetPeriodColumn) = value
            End Set
        End Property

        Public Function IsBudgetPeriodNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_BudgetPeriod.BudgetPeriodColumn)
        End Function

        Public Sub SetBudgetPeriodNull()
            Me(Me.m_dtNORLELIA_BudgetPeriod.BudgetPeriodColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' A row filled by ItemArray with a Date value returns that Date. Reading DBNull here
        ''' throws StrongTypingException through the catch below.
        ''' </summary>
        Public Property LastUpdated() As Date
            Get
                Try
                    Return CDate(Me(Me.m_dtNORLELIA_BudgetPeriod.LastUpdatedColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtNORLELIA_BudgetPeriod.LastUpdatedColumn) = value
            End Set
        End Property

        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_BudgetPeriod.LastUpdatedColumn)
        End Function

        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtNORLELIA_BudgetPeriod.LastUpdatedColumn) = Convert.DBNull
        End Sub

        Public Property DBTimeStamp() As Byte()
            Get
                ' DBTimeStamp is returned as the byte array stored in the row. A row not yet
                ' saved holds DBNull there, and the cast then throws InvalidCastException.
                Return CType(Me(Me.m_dtNORLELIA_BudgetPeriod.DBTimeStampColumn), Byte())
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtNORLELIA_BudgetPeriod.DBTimeStampColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction for the four typed row events of
    ''' clsDtNORLELIA_BudgetPeriod.
    ''' </summary>
    Friend Class clsDtNORLELIA_BudgetPeriodRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Both values are set only in the constructor and exposed read-only, so a handler cannot
        ''' swap the row or the action it receives.
        ''' </summary>
        Private eventRow As clsDrNORLELIA_BudgetPeriod
        Private eventAction As DataRowAction

        ''' <summary>
        ''' The action is passed through from the base event, for example DataRowAction.Add when a
        ''' row is added or Delete when one is deleted.
        ''' </summary>
        Public Sub New(ByVal row As clsDrNORLELIA_BudgetPeriod, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrNORLELIA_BudgetPeriod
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
