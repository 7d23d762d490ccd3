' Provides a strongly typed DataTable for "RR_AppRole" data, its typed row class and its
' event-argument class, plus a shared helper that filters such a table. LookupDataTableFromTable
' turns SqlParameter name/value pairs into a DataTable.Select filter expression, runs it against
' an existing typed table and copies the matches into a fresh table. The table class keeps one
' field per column, filled either by InitClass when the columns are created or by InitVars when
' they already exist (deserialization, Clone). Row properties read and write through those fields,
' so every construction path used with rows must leave them set. Base DataTable row-change and
' delete notifications are re-raised as typed events that carry the typed row.
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbRR_AppRole

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtRR_AppRole, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_AppRole
        Dim lstSqlWhereClause As New List(Of String), drFound() As clsDrRR_AppRole, drFoundRow As clsDrRR_AppRole, dtImporter As clsDtRR_AppRole
        Try
            dtImporter = New clsDtRR_AppRole

            For Each prm As SqlClient.SqlParameter In aspParams
                ' Substring(1) strips the first character unconditionally, so without this check a
                ' name such as "Code" would silently become the column "ode".
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)

                ' String is tested before IsNumeric, so a numeric string such as "42" is compared
                ' as quoted text ('42') rather than as a number. Embedded single quotes are
                ' doubled so they cannot end the literal early.
                If TypeOf (prm.Value) Is String Then
                    lstSqlWhereClause.Add(prm.ParameterName.Substring(1) & " = '" & CStr(prm.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (prm.Value) Is Boolean Then
                    ' Concatenating a Boolean yields "True" or "False", giving for example
                    ' Inactive = 'True'.
                    lstSqlWhereClause.Add(prm.ParameterName.Substring(1) & " = '" & CBool(prm.Value) & "'")
                ElseIf TypeOf (prm.Value) Is Date Then
                    ' Dates go inside #...#, the date-literal form of DataColumn expressions. They
                    ' are formatted with the invariant culture so the machine's regional settings
                    ' cannot change how the filter is parsed.
                    lstSqlWhereClause.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, prm.ParameterName.Substring(1) & " = #{0}#", prm.Value))

                ElseIf IsNumeric(prm.Value) Then
                    ' The invariant number format keeps '.' as the decimal separator, so 2.5 is
                    ' written as "2.5" and not "2,5" under a comma-decimal culture.
                    lstSqlWhereClause.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, prm.ParameterName.Substring(1) & " = {0}", prm.Value))
                Else
                    ' Reached for DBNull and other unsupported values, for example
                    ' "System.DBNull". A Nothing value also ends up here, and GetType then throws
                    ' a NullReferenceException, which the outer Catch wraps like any other error.
                    Throw New ApplicationException("Cannot select by data type '" & prm.Value.GetType.ToString & "' on field [" & prm.ParameterName.Substring(1) & "]")
                End If
            Next

            drFound = dtTable.Select(String.Join(" AND ", lstSqlWhereClause.ToArray))

            If Not drFound Is Nothing Then
                For Each drFoundRow In drFound
                    dtImporter.ImportRow(drFoundRow)
                Next
            End If

        Catch exThreadAbort As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so it is not wrapped. Every other
            ' exception is replaced by an ApplicationException that names the table and keeps the
            ' original as InnerException.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.LookupDataTableFromTable: Error filtering data in table ""RR_AppRole"": " & ex.Message, ex)
        End Try

        Return dtImporter
    End Function

    ''' <summary>
    ''' Typed table whose ten columns are defined in InitClass. AddRR_AppRoleRow and the row class
    ''' depend on the order of those columns.
    ''' </summary>
    Friend Class clsDtRR_AppRole
        Inherits TypedTableBase(Of clsDrRR_AppRole)

        ''' <summary>
        ''' Cached column references used by every typed row accessor. They stay Nothing until
        ''' InitClass or InitVars runs.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcAppID As DataColumn
        Private m_dcCode As DataColumn
        Private m_dcName As DataColumn
        Private m_dcInactive As DataColumn
        Private m_dcOptions As DataColumn
        Private m_dcPrivileges As DataColumn
        Private m_dcRules As DataColumn
        Private m_dcDefaultTo As DataColumn

    ''' <summary>
    ''' Creates all columns inside BeginInit/EndInit, which brackets the schema setup as one
    ''' initialisation.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.TableName = "RR_AppRole"
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies the name and only those settings that differ from the source table's DataSet. The
    ''' source table must belong to a DataSet, otherwise reading table.DataSet throws. No columns
    ''' are added here, and the column fields are not bound.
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
    ''' The base constructor restores the columns from the serialized data. InitVars then rebinds
    ''' the cached fields to them by name.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
        Me.InitVars()
    End Sub

    Public ReadOnly Property IDColumn() As DataColumn
        Get
            Return m_dcID
        End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As DataColumn
        Get
            Return m_dcDBTimeStamp
        End Get
    End Property


    Public ReadOnly Property AppIDColumn() As DataColumn
        Get
            Return m_dcAppID
        End Get
    End Property


    Public ReadOnly Property CodeColumn() As DataColumn
        Get
            Return m_dcCode
        End Get
    End Property

    Public ReadOnly Property NameColumn() As DataColumn
        Get
            Return m_dcName
        End Get
    End Property

    Public ReadOnly Property InactiveColumn() As DataColumn
        Get
            Return m_dcInactive
        End Get
    End Property

    Public ReadOnly Property OptionsColumn() As DataColumn
        Get
            Return m_dcOptions
        End Get
    End Property

    Public ReadOnly Property PrivilegesColumn() As DataColumn
        Get
            Return m_dcPrivileges
        End Get
    End Property

    Public ReadOnly Property RulesColumn() As DataColumn
        Get
            Return m_dcRules
        End Get
    End Property

    Public ReadOnly Property DefaultToColumn() As DataColumn
        Get
            Return m_dcDefaultTo
        End Get
    End Property

    ''' <summary>
    ''' Number of rows in Rows, including rows marked Deleted that have not yet been accepted.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Casts the base row to the typed row. This succeeds because NewRowFromBuilder makes every row
    ''' a clsDrRR_AppRole; an out-of-range index throws from Rows.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrRR_AppRole
        Get
            Return CType(Me.Rows(index), clsDrRR_AppRole)
        End Get
    End Property

    ''' <summary>
    ''' Typed counterparts of the DataTable row events. They are raised by the OnRow* overrides
    ''' below.
    ''' </summary>
    Public Event RR_AppRoleRowChanging As RR_AppRoleRowChangeEventHandler

    Public Event RR_AppRoleRowChanged As RR_AppRoleRowChangeEventHandler

    Public Event RR_AppRoleRowDeleting As RR_AppRoleRowChangeEventHandler

    Public Event RR_AppRoleRowDeleted As RR_AppRoleRowChangeEventHandler

    Public Overloads Sub AddRR_AppRoleRow(ByVal row As clsDrRR_AppRole)
        Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' The array order must match the order in which InitClass adds the columns. Nothing fills the
    ''' second slot so DBTimeStamp is left unset, which its column allows. The row is added
    ''' immediately, so constraint or type errors throw here.
    ''' </summary>
    Public Overloads Function AddRR_AppRoleRow(ByVal ID As Int32, ByVal AppID As Int32, ByVal Code As String, ByVal Name As String, ByVal Inactive As Boolean, ByVal Options As Integer, ByVal Privileges As String, ByVal Rules As String, ByVal DefaultTo As Integer) As clsDrRR_AppRole
        Dim rowRR_AppRoleRow As clsDrRR_AppRole = CType(Me.NewRow, clsDrRR_AppRole)
        Dim columnValuesArray() As Object = New Object() {ID, Nothing, AppID, Code, Name, Inactive, Options, Privileges, Rules, DefaultTo}
        rowRR_AppRoleRow.ItemArray = columnValuesArray
        Me.Rows.Add(rowRR_AppRoleRow)
        Return rowRR_AppRoleRow
    End Function

    ''' <summary>
    ''' The base Clone copies the schema into a fresh instance from CreateInstance. InitVars is then
    ''' needed so the clone's column fields point at the clone's own columns.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
        Dim cln As clsDtRR_AppRole = CType(MyBase.Clone, clsDtRR_AppRole)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Lets base DataTable operations such as Clone create this typed class instead of a plain
    ''' DataTable.
    ''' </summary>
    Protected Overrides Function CreateInstance() As DataTable
        Return New clsDtRR_AppRole
    End Function

    ''' <summary>
    ''' Binds the fields by column name. A name missing from Columns leaves the field Nothing, and
    ''' the matching row property then fails.
    ''' </summary>
    Friend Sub InitVars()
        Me.m_dcID = Me.Columns("ID")
        Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        m_dcAppID = Me.Columns("AppID")
        m_dcCode = Me.Columns("Code")
        m_dcName = Me.Columns("Name")
        m_dcInactive = Me.Columns("Inactive")
        m_dcOptions = Me.Columns("Options")
        m_dcPrivileges = Me.Columns("Privileges")
        m_dcRules = Me.Columns("Rules")
        m_dcDefaultTo = Me.Columns("DefaultTo")
    End Sub

    ''' <summary>
    ''' The order of Columns.Add here fixes the ItemArray positions. Only DBTimeStamp, Privileges
    ''' and Rules allow DBNull; the typed row guards exactly those three with Is...Null and
    ''' Set...Null methods.
    ''' </summary>
    Private Sub InitClass()
        m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
        m_dcID.AllowDBNull = False
        Me.Columns.Add(m_dcID)

        m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
        m_dcDBTimeStamp.AllowDBNull = True
        Me.Columns.Add(m_dcDBTimeStamp)

        m_dcAppID = New DataColumn("AppID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
        m_dcAppID.AllowDBNull = False
        Me.Columns.Add(m_dcAppID)

        m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
        m_dcCode.AllowDBNull = False
        Me.Columns.Add(m_dcCode)

        m_dcName = New DataColumn("Name", GetType(System.String), Nothing, System.Data.MappingType.Element)
        m_dcName.AllowDBNull = False
        Me.Columns.Add(m_dcName)

        m_dcInactive = New DataColumn("Inactive", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
        m_dcInactive.AllowDBNull = False
        Me.Columns.Add(m_dcInactive)

        m_dcOptions = New DataColumn("Options", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
        m_dcOptions.AllowDBNull = False
        Me.Columns.Add(m_dcOptions)

        m_dcPrivileges = New DataColumn("Privileges", GetType(System.String), Nothing, System.Data.MappingType.Element)
        m_dcPrivileges.AllowDBNull = True
        Me.Columns.Add(m_dcPrivileges)

        m_dcRules = New DataColumn("Rules", GetType(System.String), Nothing, System.Data.MappingType.Element)
        m_dcRules.AllowDBNull = True
        Me.Columns.Add(m_dcRules)

        m_dcDefaultTo = New DataColumn("DefaultTo", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
        m_dcDefaultTo.AllowDBNull = False
        Me.Columns.Add(m_dcDefaultTo)

    End Sub

    ''' <summary>
    ''' Creates a detached typed row with no values set. Non-null columns must be assigned before
    ''' the row is added to Rows.
    ''' </summary>
    Public Function NewRR_AppRoleRow() As clsDrRR_AppRole
        Return CType(Me.NewRow, clsDrRR_AppRole)
    End Function

    ''' <summary>
    ''' NewRow builds every row through this override, which makes the CType casts to
    ''' clsDrRR_AppRole elsewhere in the class valid.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return New clsDrRR_AppRole(builder)
    End Function

    Protected Overrides Function GetRowType() As System.Type
        Return GetType(clsDrRR_AppRole)
    End Function

    ''' <summary>
    ''' The base handler runs first, then the typed event is raised only when handlers exist.
    ''' RR_AppRoleRowChangedEvent is the delegate field VB creates implicitly for the event. The
    ''' same pattern applies to the three overrides below.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowChanged(e)
        If (Not (Me.RR_AppRoleRowChangedEvent) Is Nothing) Then
            RaiseEvent RR_AppRoleRowChanged(Me, New clsDtRR_AppRoleRowChangeEventArgs(CType(e.Row, clsDrRR_AppRole), e.Action))
        End If
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowChanging(e)
        If (Not (Me.RR_AppRoleRowChangingEvent) Is Nothing) Then
            RaiseEvent RR_AppRoleRowChanging(Me, New clsDtRR_AppRoleRowChangeEventArgs(CType(e.Row, clsDrRR_AppRole), e.Action))
        End If
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowDeleted(e)
        If (Not (Me.RR_AppRoleRowDeletedEvent) Is Nothing) Then
            RaiseEvent RR_AppRoleRowDeleted(Me, New clsDtRR_AppRoleRowChangeEventArgs(CType(e.Row, clsDrRR_AppRole), e.Action))
        End If
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
        MyBase.OnRowDeleting(e)
        If (Not (Me.RR_AppRoleRowDeletingEvent) Is Nothing) Then
            RaiseEvent RR_AppRoleRowDeleting(Me, New clsDtRR_AppRoleRowChangeEventArgs(CType(e.Row, clsDrRR_AppRole), e.Action))
        End If
    End Sub

    ''' <summary>
    ''' Rows.Remove deletes the row from the collection outright rather than marking it Deleted, so
    ''' no change is left for later acceptance.
    ''' </summary>
    Public Sub RemoveRR_AppRoleRow(ByVal row As clsDrRR_AppRole)
        Me.Rows.Remove(row)
    End Sub

    ''' <summary>
    ''' Handler signature shared by all four typed row events.
    ''' </summary>
    Public Delegate Sub RR_AppRoleRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtRR_AppRoleRowChangeEventArgs)

End Class

''' <summary>
''' Typed row that exposes each column as a property, reading and writing through the owning table's
''' cached column fields.
''' </summary>
Friend class clsDrRR_AppRole
    Inherits DataRow

    Private m_dtRR_AppRole As clsDtRR_AppRole

    Friend Sub New(ByVal rb As DataRowBuilder)
        MyBase.New(rb)
        ' Caches the owning table cast to the typed class. This requires rows to be created only
        ' by a clsDtRR_AppRole.
        Me.m_dtRR_AppRole = CType(Me.Table, clsDtRR_AppRole)
    End Sub

    ''' <summary>
    ''' Non-nullable columns have no null guard. A DBNull in them, for example in a new row not yet
    ''' filled, surfaces as an InvalidCastException from CType.
    ''' </summary>
    Public Property ID() As Int32
        Get
            Return CType(Me(Me.m_dtRR_AppRole.IDColumn), Int32)
        End Get
        Set(ByVal Value As Int32)
            Me(Me.m_dtRR_AppRole.IDColumn) = Value
        End Set
    End Property

    ''' <summary>
    ''' Casting DBNull to Byte() throws InvalidCastException, which is turned into a
    ''' StrongTypingException. Callers should test IsDBTimeStampNull before reading.
    ''' </summary>
    Public Property DBTimeStamp() As Byte()
        Get
            Try
                Return CType(Me(Me.m_dtRR_AppRole.DBTimeStampColumn), Byte())
            Catch e As InvalidCastException
                Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As Byte())
            Me(Me.m_dtRR_AppRole.DBTimeStampColumn) = Value
        End Set
    End Property

    Public Function IsDBTimeStampNull() As Boolean
        Return Me.IsNull(Me.m_dtRR_AppRole.DBTimeStampColumn)
    End Function

    ''' <summary>
    ''' Stores DBNull rather than Nothing, which is what IsDBTimeStampNull detects.
    ''' </summary>
    Public Sub SetDBTimeStampNull()
        Me(Me.m_dtRR_AppRole.DBTimeStampColumn) = System.Convert.DBNull
    End Sub

    Public Property AppID() As Int32
        Get
            Return CType(Me(Me.m_dtRR_AppRole.AppIDColumn), Int32)
        End Get
        Set(ByVal Value As Int32)
            Me(Me.m_dtRR_AppRole.AppIDColumn) = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return CType(Me(Me.m_dtRR_AppRole.CodeColumn), String)
        End Get
        Set(ByVal Value As String)
            Me(Me.m_dtRR_AppRole.CodeColumn) = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return CType(Me(Me.m_dtRR_AppRole.NameColumn), String)
        End Get
        Set(ByVal Value As String)
            Me(Me.m_dtRR_AppRole.NameColumn) = Value
        End Set
    End Property

    Public Property Inactive() As Boolean
        Get
            Return CType(Me(Me.m_dtRR_AppRole.InactiveColumn), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Me(Me.m_dtRR_AppRole.InactiveColumn) = Value
        End Set
    End Property

    Public Property Options() As Int32
        Get
            Return CType(Me(Me.m_dtRR_AppRole.OptionsColumn), Int32)
        End Get
        Set(ByVal Value As Int32)
            Me(Me.m_dtRR_AppRole.OptionsColumn) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same null-guard pattern as DBTimeStamp: check IsPrivilegesNull first, or a null value throws
    ''' a StrongTypingException.
    ''' </summary>
    Public Property Privileges() As String
        Get
            Try
                Return CType(Me(Me.m_dtRR_AppRole.PrivilegesColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("The value for column 'Privileges' in table 'dtDataTable' is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.m_dtRR_AppRole.PrivilegesColumn) = Value
        End Set
    End Property

    Public Function IsPrivilegesNull() As Boolean
        Return Me.IsNull(Me.m_dtRR_AppRole.PrivilegesColumn)
    End Function

    Public Sub SetPrivilegesNull()
        Me(Me.m_dtRR_AppRole.PrivilegesColumn) = System.Convert.DBNull
    End Sub

    ''' <summary>
    ''' Same pattern: check IsRulesNull before reading, or a null value throws a
    ''' StrongTypingException.
    ''' </summary>
    Public Property Rules() As String
        Get
            Try
                Return CType(Me(Me.m_dtRR_AppRole.RulesColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("The value for column 'Rules' in table 'dtDataTable' is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.m_dtRR_AppRole.RulesColumn) = Value
        End Set
    End Property

    Public Function IsRulesNull() As Boolean
        Return Me.IsNull(Me.m_dtRR_AppRole.RulesColumn)
    End Function

    Public Sub SetRulesNull()
        Me(Me.m_dtRR_AppRole.RulesColumn) = System.Convert.DBNull
    End Sub

    Public Property DefaultTo() As Integer
        Get
            Return CType(Me(Me.m_dtRR_AppRole.DefaultToColumn), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me(Me.m_dtRR_AppRole.DefaultToColumn) = Value
        End Set
    End Property
End Class

''' <summary>
''' Immutable pair of the affected typed row and the DataRowAction, passed to the four typed row
''' events.
''' </summary>
Friend class clsDtRR_AppRoleRowChangeEventArgs
    Inherits EventArgs

    Private eventRow As clsDrRR_AppRole

    Private eventAction As DataRowAction

    Public Sub New(ByVal row As clsDrRR_AppRole, ByVal action As DataRowAction)
        MyBase.New()
        Me.eventRow = row
        Me.eventAction = action
    End Sub

    Public ReadOnly Property Row() As clsDrRR_AppRole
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
