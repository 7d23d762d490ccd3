' Defines a strongly typed table, row and event-argument set for a privileges table with seven
' columns: ID, HQID, UserID, RoleID, Deleted, LastUpdated and DBTimeStamp. The table builds its
' columns and keeps references to them. It makes every new row a typed row through
' NewRowFromBuilder. It forwards the base row events as typed events. Each row caches its owning
' table and reads or writes its values through that table's column accessors. After cloning,
' InitVars must rebind the column fields, or they would still point at the original table's
' columns.
Partial Friend NotInheritable Class clsDbRR_Privileges

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Friend Class clsDtRR_Privileges
        Inherits Global.System.Data.TypedTableBase(Of clsDrRR_Privileges)

        ''' <summary>
        ''' Cached column references, filled by InitClass when the columns are built or by InitVars
        ''' after cloning, so lookups need no search by name.
        ''' </summary>
        Private m_dcID As Global.System.Data.DataColumn

        Private m_dcHQID As Global.System.Data.DataColumn

        Private m_dcUserID As Global.System.Data.DataColumn

        Private m_dcRoleID As Global.System.Data.DataColumn

        Private m_dcDeleted As Global.System.Data.DataColumn

        Private m_dcLastUpdated As Global.System.Data.DataColumn

        Private m_dcDBTimeStamp As Global.System.Data.DataColumn

        ''' <summary>
        ''' These typed events are raised by the On* overrides below, each after the matching base
        ''' handler has run.
        ''' </summary>
        Public Event RR_PrivilegesRowChanging As RR_PrivilegesRowChangeEventHandler

        Public Event RR_PrivilegesRowChanged As RR_PrivilegesRowChangeEventHandler

        Public Event RR_PrivilegesRowDeleting As RR_PrivilegesRowChangeEventHandler

        Public Event RR_PrivilegesRowDeleted As RR_PrivilegesRowChangeEventHandler

        ''' <summary>
        ''' Values are assigned by position, so the array order must match the column order in
        ''' InitClass. DBTimeStamp is left out, so AddRR_PrivilegesRow(1, 2, 3, 4, 0, Now) gives a
        ''' row whose IsDBTimeStampNull returns True. Rows.Add applies the table's constraints, so a
        ''' failing value throws and the row is not added.
        ''' </summary>
        Public Overloads Function AddRR_PrivilegesRow(ByVal ID As Integer, ByVal HQID As Integer, ByVal UserID As Integer, ByVal RoleID As Integer, ByVal Deleted As Short, ByVal LastUpdated As Date) As clsDrRR_Privileges
            Dim rowclsDrRR_Privileges As clsDrRR_Privileges = CType(Me.NewRow, clsDrRR_Privileges)
            Dim columnValuesArray() As Object = New Object() {ID, HQID, UserID, RoleID, Deleted, LastUpdated}
            rowclsDrRR_Privileges.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrRR_Privileges)
            Return rowclsDrRR_Privileges
        End Function

        ''' <summary>
        ''' MyBase.Clone copies the schema into a new instance from CreateInstance. InitVars then
        ''' points the copy's fields at its own columns rather than at this table's columns.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtRR_Privileges = CType(MyBase.Clone, clsDtRR_Privileges)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Makes the base Clone and Copy produce this typed class instead of a plain DataTable,
        ''' which the CType in Clone depends on.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtRR_Privileges()
        End Function

        ''' <summary>
        ''' Looks up each column by the name given in InitClass. A name with no matching column
        ''' leaves that field as Nothing instead of raising an error.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcUserID = MyBase.Columns("UserID")
            Me.m_dcRoleID = MyBase.Columns("RoleID")
            Me.m_dcDeleted = MyBase.Columns("Deleted")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' Builds the seven columns in a fixed order, the same order AddRR_PrivilegesRow relies on.
        ''' Every column except DBTimeStamp rejects DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcHQID = New Global.System.Data.DataColumn("HQID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcUserID = New Global.System.Data.DataColumn("UserID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcUserID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserID)
            Me.m_dcRoleID = New Global.System.Data.DataColumn("RoleID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcRoleID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRoleID)
            Me.m_dcDeleted = New Global.System.Data.DataColumn("Deleted", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDeleted.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDeleted)
            Me.m_dcLastUpdated = New Global.System.Data.DataColumn("LastUpdated", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            ' DBTimeStamp is the only nullable column and the only one AddRR_PrivilegesRow does
            ' not fill.
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        ''' <summary>
        ''' Returns a detached row. The caller must set every non-nullable column before adding it
        ''' to Rows, or the add fails on the DBNull defaults.
        ''' </summary>
        Public Function NewRR_PrivilegesRow() As clsDrRR_Privileges
            Return CType(Me.NewRow, clsDrRR_Privileges)
        End Function

        ''' <summary>
        ''' The base NewRow calls this, so every row the table creates is a clsDrRR_Privileges. The
        ''' casts in NewRR_PrivilegesRow and the event overrides depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrRR_Privileges(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrRR_Privileges)
        End Function

        ''' <summary>
        ''' The base handler runs first, so subscribers to the untyped RowChanged event are notified
        ''' before the typed event fires.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent RR_PrivilegesRowChanged(Me, New clsDtRR_PrivilegesRowChangeEventArgs(CType(e.Row, clsDrRR_Privileges), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is committed. An exception from a handler propagates out of the
        ''' edit that triggered it.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent RR_PrivilegesRowChanging(Me, New clsDtRR_PrivilegesRowChangeEventArgs(CType(e.Row, clsDrRR_Privileges), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent RR_PrivilegesRowDeleted(Me, New clsDtRR_PrivilegesRowChangeEventArgs(CType(e.Row, clsDrRR_Privileges), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent RR_PrivilegesRowDeleting(Me, New clsDtRR_PrivilegesRowChangeEventArgs(CType(e.Row, clsDrRR_Privileges), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove detaches the row at once instead of marking it Deleted, so the removal is
        ''' not kept as a pending deletion.
        ''' </summary>
        Public Sub RemoveRR_PrivilegesRow(ByVal row As clsDrRR_Privileges)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub RR_PrivilegesRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtRR_PrivilegesRowChangeEventArgs)

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrRR_Privileges
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The owning typed table, cast once in the constructor so each property can reach the
        ''' column objects directly.
        ''' </summary>
        Private m_dtRR_Privileges As clsDtRR_Privileges

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder comes from the table's NewRowFromBuilder, so Me.Table is this typed
            ' table here.
            Me.m_dtRR_Privileges = CType(Me.Table, clsDtRR_Privileges)
        End Sub

        Public Property ID() As Integer
            Get
                ' CType on DBNull throws InvalidCastException. The column rejects DBNull in added
                ' rows, but a detached row from NewRR_PrivilegesRow that has not been assigned yet
                ' will throw here.
                Return CType(Me(Me.m_dtRR_Privileges.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRR_Privileges.IDColumn) = value
            End Set
        End Property

        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtRR_Privileges.HQIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRR_Privileges.HQIDColumn) = value
            End Set
        End Property

        Public Property UserID() As Integer
            Get
                Return CType(Me(Me.m_dtRR_Privileges.UserIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRR_Privileges.UserIDColumn) = value
            End Set
        End Property

        Public Property RoleID() As Integer
            Get
                Return CType(Me(Me.m_dtRR_Privileges.RoleIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtRR_Privileges.RoleIDColumn) = value
            End Set
        End Property

        Public Property Deleted() As Short
            Get
                ' Deleted is stored as a Short rather than a Boolean. Any numeric value the column
                ' accepts passes through unchanged.
                Return CType(Me(Me.m_dtRR_Privileges.DeletedColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtRR_Privileges.DeletedColumn) = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtRR_Privileges.LastUpdatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtRR_Privileges.LastUpdatedColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other properties, this getter turns the InvalidCastException from a DBNull
        ''' value into a StrongTypingException. Callers should check IsDBTimeStampNull first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtRR_Privileges.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                ' Assigning Nothing stores a null reference rather than DBNull. Use
                ' SetDBTimeStampNull to mark the column as null.
                Me(Me.m_dtRR_Privileges.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True both for a row that never received a timestamp and for one cleared by
        ''' SetDBTimeStampNull.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtRR_Privileges.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtRR_Privileges.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtRR_PrivilegesRowChangeEventArgs
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' Set only by the constructor, so a handler sees the same row and action for the whole
        ''' event.
        ''' </summary>
        Private eventRow As clsDrRR_Privileges

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Built by the table's On* overrides from the base event's row, cast to the typed row, and
        ''' its action.
        ''' </summary>
        Public Sub New(ByVal row As clsDrRR_Privileges, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrRR_Privileges
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
