' Filters pole display message rows in memory and defines the typed table, row and event-args
' classes that carry them. LookupDataTableFromTable turns each SqlParameter into one clause of a
' DataTable.Select expression, runs that expression against a caller's table and copies the
' matching rows into a new table. The typed table builds its fourteen columns in InitClass and
' keeps them in fields. The row class reads and writes every value through those fields, so they
' must be bound before any row property is used: InitClass binds them on construction, and
' InitVars binds them after deserialization or Clone. Base row change and delete notifications are
' raised again as typed events that carry the typed row and its action.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPoleDisplayMessage

#Region "LookupFunctions"

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtPoleDisplayMessage, ByVal ParamArray aspParams() As SqlParameter) As clsDtPoleDisplayMessage

        Dim drPoleDisplayMessages() As clsDrPoleDisplayMessage
        Dim drPoleDisplayMessage As clsDrPoleDisplayMessage
        Dim dtPoleDisplayMessage As clsDtPoleDisplayMessage
        ' Holds one clause per parameter, in parameter order.
        Dim lstFilter As New Generic.List(Of String)

        Try
            ' The result is a separate table, so rows imported into it are copies and edits to
            ' them do not reach dtTable.
            dtPoleDisplayMessage = New clsDtPoleDisplayMessage
            For Each param As SqlParameter In aspParams
                ' The column name is taken as everything after the first character, so a name
                ' without the '@' would lose a real letter ("ID" would become "D"). Rejecting it
                ' here stops that.
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                If TypeOf param.Value Is String Then
                    ' Strings are quoted and every embedded single quote is doubled so it reads as
                    ' a literal. For example, O'Neil becomes 'O''Neil'.
                    lstFilter.Add(param.ParameterName.Substring(1) & " = '" & CType(param.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf param.Value Is Boolean Then
                    ' The & operator turns the Boolean into the text True or False, which is then
                    ' quoted. For example, this gives DateAndTimeLine1 = 'True'.
                    lstFilter.Add(param.ParameterName.Substring(1) & " = '" & CType(param.Value, Boolean) & "'")
                ElseIf TypeOf param.Value Is DateTime Then
                    ' Dates go between # marks, as the DataTable expression syntax expects. The
                    ' invariant date format gives the general pattern MM/dd/yyyy HH:mm:ss whatever
                    ' the current culture is, so the filter parses the same way on every machine.
                    lstFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, param.ParameterName.Substring(1) & " = #{0}#", param.Value))
                ElseIf IsNumeric(param.Value) Then
                    ' The invariant number format keeps '.' as the decimal separator. For example,
                    ' 1.5 is written as 1.5 and never as 1,5, which the expression parser would
                    ' misread.
                    lstFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, param.ParameterName.Substring(1) & " = {0}", param.Value))
                Else
                    ' Strings never reach this point because they are handled first. Any other
                    ' value type ends up here, DBNull.Value included, so a test for null cannot be
                    ' expressed through this method.
                    Throw New ApplicationException("Cannot select by data type '" & param.Value.GetType.ToString & "' on field [" & param.ParameterName.Substring(1) & "]")
                End If
            Next
            ' Select builds its result array from GetRowType, so on this typed table the array is
            ' already of clsDrPoleDisplayMessage and the DirectCast succeeds. An unknown column
            ' name or a malformed clause throws at this point.
            drPoleDisplayMessages = DirectCast(dtTable.Select(String.Join(" AND ", lstFilter.ToArray)), clsDrPoleDisplayMessage())
            If Not drPoleDisplayMessages Is Nothing Then
                ' When nothing matches, the loop does not run and the returned table is empty but
                ' has the full column schema.
                For Each drPoleDisplayMessage In drPoleDisplayMessages
                    ' ImportRow copies the row's current and original values together with its
                    ' RowState into the result table.
                    dtPoleDisplayMessage.ImportRow(drPoleDisplayMessage)
                Next
            End If

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is never wrapped as an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the method and table name, and the original
            ' exception is kept as InnerException. This covers the two validation errors above and
            ' any error from Select.
            Throw New ApplicationException("clsDbPoleDisplayMessage.LookupDataTableFromTable: Error filtering data in table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return dtPoleDisplayMessage

    End Function

#End Region

    ''' <summary>
    ''' Typed DataTable for PoleDisplayMessage rows. Its column fields are the link that the row
    ''' class's properties depend on.
    ''' </summary>
    Friend Class clsDtPoleDisplayMessage
        Inherits TypedTableBase(Of clsDrPoleDisplayMessage)

        ''' <summary>
        ''' Column fields, set by InitClass for a new table and by InitVars for a deserialized or
        ''' cloned one. If they are Nothing, every typed row property fails.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcMessageLine1 As DataColumn
        Private m_dcEffectLine1 As DataColumn
        Private m_dcUpdateRateLine1 As DataColumn
        Private m_dcDateAndTimeLine1 As DataColumn
        Private m_dcScrollChangeSizeLine1 As DataColumn
        Private m_dcMessageLine2 As DataColumn
        Private m_dcEffectLine2 As DataColumn
        Private m_dcUpdateRateLine2 As DataColumn
        Private m_dcDateAndTimeLine2 As DataColumn
        Private m_dcScrollChangeSizeLine2 As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcStoreID As DataColumn

        ''' <summary>
        ''' BeginInit and EndInit bracket the column creation so the table is only considered
        ''' initialized once all fourteen columns exist.
        ''' </summary>
        Public Sub New()

            MyBase.New()
            Me.TableName = "PoleDisplayMessage"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()

        End Sub
        ''' <summary>
        ''' Copies settings from an untyped table. CaseSensitive, Locale and Namespace are copied
        ''' only where they differ from the source table's DataSet, so in the other cases the values
        ''' this table inherits are left alone. The source table must belong to a DataSet, because
        ''' its DataSet is read without a check.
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
        ''' The base constructor restores the columns from the serialized data, and InitVars then
        ''' binds the fields to them by name.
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
        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return m_dcDescription
            End Get
        End Property
        Public ReadOnly Property MessageLine1Column() As DataColumn
            Get
                Return m_dcMessageLine1
            End Get
        End Property
        Public ReadOnly Property EffectLine1Column() As DataColumn
            Get
                Return m_dcEffectLine1
            End Get
        End Property
        Public ReadOnly Property UpdateRateLine1Column() As DataColumn
            Get
                Return m_dcUpdateRateLine1
            End Get
        End Property
        Public ReadOnly Property DateAndTimeLine1Column() As DataColumn
            Get
                Return m_dcDateAndTimeLine1
            End Get
        End Property
        Public ReadOnly Property ScrollChangeSizeLine1Column() As DataColumn
            Get
                Return m_dcScrollChangeSizeLine1
            End Get
        End Property
        Public ReadOnly Property MessageLine2Column() As DataColumn
            Get
                Return m_dcMessageLine2
            End Get
        End Property
        Public ReadOnly Property EffectLine2Column() As DataColumn
            Get
                Return m_dcEffectLine2
            End Get
        End Property
        Public ReadOnly Property UpdateRateLine2Column() As DataColumn
            Get
                Return m_dcUpdateRateLine2
            End Get
        End Property
        Public ReadOnly Property DateAndTimeLine2Column() As DataColumn
            Get
                Return m_dcDateAndTimeLine2
            End Get
        End Property
        Public ReadOnly Property ScrollChangeSizeLine2Column() As DataColumn
            Get
                Return m_dcScrollChangeSizeLine2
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

        ''' <summary>
        ''' Rows.Count includes rows marked Deleted that have not yet been accepted, so this value
        ''' can exceed the number of live rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row in this table a
        ''' clsDrPoleDisplayMessage. An index out of range throws from the Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrPoleDisplayMessage
            Get
                Return DirectCast(Me.Rows(index), clsDrPoleDisplayMessage)
            End Get
        End Property

        ''' <summary>
        ''' These events fire only through the OnRow overrides below, each one after the matching
        ''' base event has been raised.
        ''' </summary>
        Public Event PoleDisplayMessageRowChanging As PoleDisplayMessageRowChangeEventHandler
        Public Event PoleDisplayMessageRowChanged As PoleDisplayMessageRowChangeEventHandler
        Public Event PoleDisplayMessageRowDeleting As PoleDisplayMessageRowChangeEventHandler
        Public Event PoleDisplayMessageRowDeleted As PoleDisplayMessageRowChangeEventHandler

        Public Overloads Sub AddPoleDisplayMessageRow(ByVal row As clsDrPoleDisplayMessage)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values are placed by position in ItemArray, so their order must match the column order
        ''' in InitClass. Index 12 is Nothing, which leaves DBTimeStamp at its default of DBNull. A
        ''' Nothing string for any other column also falls back to DBNull, and Rows.Add then rejects
        ''' it because those columns do not allow nulls.
        ''' </summary>
        Public Overloads Function AddPoleDisplayMessageRow(ByVal ID As Integer, ByVal Description As String, ByVal MessageLine1 As String, ByVal EffectLine1 As Short, ByVal UpdateRateLine1 As Short, ByVal DateAndTimeLine1 As Boolean, ByVal ScrollChangeSizeLine1 As Short, ByVal MessageLine2 As String, ByVal EffectLine2 As Short, ByVal UpdateRateLine2 As Short, ByVal DateAndTimeLine2 As Boolean, ByVal ScrollChangeSizeLine2 As Short, ByVal StoreID As Integer) As clsDrPoleDisplayMessage
            Dim rowclsDrPoleDisplayMessage As clsDrPoleDisplayMessage = DirectCast(Me.NewRow, clsDrPoleDisplayMessage)
            Dim columnValuesArray() As Object = New Object() {ID, Description, MessageLine1, EffectLine1, UpdateRateLine1, DateAndTimeLine1, ScrollChangeSizeLine1, MessageLine2, EffectLine2, UpdateRateLine2, DateAndTimeLine2, ScrollChangeSizeLine2, Nothing, StoreID}
            rowclsDrPoleDisplayMessage.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrPoleDisplayMessage)
            Return rowclsDrPoleDisplayMessage
        End Function

        ''' <summary>
        ''' The base Clone creates the copy through CreateInstance and rebuilds its columns.
        ''' InitVars is then needed to point the copy's fields at its own columns instead of leaving
        ''' them Nothing.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtPoleDisplayMessage = CType(MyBase.Clone, clsDtPoleDisplayMessage)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets base operations such as Clone produce this typed class and not a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtPoleDisplayMessage
        End Function

        ''' <summary>
        ''' Looks each column up by name. A name that is missing from Columns leaves its field as
        ''' Nothing, and the matching row property will then fail.
        ''' </summary>
        Friend Sub InitVars()

            m_dcID = Me.Columns("ID")
            m_dcDescription = Me.Columns("Description")
            m_dcMessageLine1 = Me.Columns("MessageLine1")
            m_dcEffectLine1 = Me.Columns("EffectLine1")
            m_dcUpdateRateLine1 = Me.Columns("UpdateRateLine1")
            m_dcDateAndTimeLine1 = Me.Columns("DateAndTimeLine1")
            m_dcScrollChangeSizeLine1 = Me.Columns("ScrollChangeSizeLine1")
            m_dcMessageLine2 = Me.Columns("MessageLine2")
            m_dcEffectLine2 = Me.Columns("EffectLine2")
            m_dcUpdateRateLine2 = Me.Columns("UpdateRateLine2")
            m_dcDateAndTimeLine2 = Me.Columns("DateAndTimeLine2")
            m_dcScrollChangeSizeLine2 = Me.Columns("ScrollChangeSizeLine2")
            m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
            m_dcStoreID = Me.Columns("StoreID")

        End Sub

        ''' <summary>
        ''' Defines the column order that ItemArray in AddPoleDisplayMessageRow relies on. Every
        ''' column disallows null except DBTimeStamp.
        ''' </summary>
        Private Sub InitClass()

            m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcID.AllowDBNull = False
            Me.Columns.Add(m_dcID)

            m_dcDescription = New DataColumn("Description", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcDescription.AllowDBNull = False
            Me.Columns.Add(m_dcDescription)

            m_dcMessageLine1 = New DataColumn("MessageLine1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcMessageLine1.AllowDBNull = False
            Me.Columns.Add(m_dcMessageLine1)

            m_dcEffectLine1 = New DataColumn("EffectLine1", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            m_dcEffectLine1.AllowDBNull = False
            Me.Columns.Add(m_dcEffectLine1)

            m_dcUpdateRateLine1 = New DataColumn("UpdateRateLine1", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            m_dcUpdateRateLine1.AllowDBNull = False
            Me.Columns.Add(m_dcUpdateRateLine1)

            m_dcDateAndTimeLine1 = New DataColumn("DateAndTimeLine1", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            m_dcDateAndTimeLine1.AllowDBNull = False
            Me.Columns.Add(m_dcDateAndTimeLine1)

            m_dcScrollChangeSizeLine1 = New DataColumn("ScrollChangeSizeLine1", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            m_dcScrollChangeSizeLine1.AllowDBNull = False
            Me.Columns.Add(m_dcScrollChangeSizeLine1)

            m_dcMessageLine2 = New DataColumn("MessageLine2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcMessageLine2.AllowDBNull = False
            Me.Columns.Add(m_dcMessageLine2)

            m_dcEffectLine2 = New DataColumn("EffectLine2", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            m_dcEffectLine2.AllowDBNull = False
            Me.Columns.Add(m_dcEffectLine2)

            m_dcUpdateRateLine2 = New DataColumn("UpdateRateLine2", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            m_dcUpdateRateLine2.AllowDBNull = False
            Me.Columns.Add(m_dcUpdateRateLine2)

            m_dcDateAndTimeLine2 = New DataColumn("DateAndTimeLine2", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            m_dcDateAndTimeLine2.AllowDBNull = False
            Me.Columns.Add(m_dcDateAndTimeLine2)

            m_dcScrollChangeSizeLine2 = New DataColumn("ScrollChangeSizeLine2", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            m_dcScrollChangeSizeLine2.AllowDBNull = False
            Me.Columns.Add(m_dcScrollChangeSizeLine2)

            ' DBTimeStamp is the only nullable column and the only one that
            ' AddPoleDisplayMessageRow does not take as an argument.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(m_dcDBTimeStamp)

            m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(m_dcStoreID)

        End Sub

        Public Function NewPoleDisplayMessageRow() As clsDrPoleDisplayMessage
            Return DirectCast(Me.NewRow, clsDrPoleDisplayMessage)
        End Function

        ''' <summary>
        ''' The base table calls this for NewRow, Add and import, which is why every row in this
        ''' table is the typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPoleDisplayMessage(builder)
        End Function

        ''' <summary>
        ''' The base table uses this type for the row arrays it creates, including the one returned
        ''' by Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPoleDisplayMessage)
        End Function

        ''' <summary>
        ''' Calls the base first so the standard RowChanged event fires. The typed event is raised
        ''' only if a handler is attached, which is tested through the event's backing field.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not PoleDisplayMessageRowChangedEvent Is Nothing) Then
                RaiseEvent PoleDisplayMessageRowChanged(Me, New clsDtPoleDisplayMessageRowChangeEventArgs(DirectCast(e.Row, clsDrPoleDisplayMessage), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires before the change is committed, wrapping the same row and action that the base
        ''' event received.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not PoleDisplayMessageRowChangingEvent Is Nothing) Then
                RaiseEvent PoleDisplayMessageRowChanging(Me, New clsDtPoleDisplayMessageRowChangeEventArgs(DirectCast(e.Row, clsDrPoleDisplayMessage), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires after the row has been marked Deleted, so reading its current values in a handler
        ''' throws.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not PoleDisplayMessageRowDeletedEvent Is Nothing) Then
                RaiseEvent PoleDisplayMessageRowDeleted(Me, New clsDtPoleDisplayMessageRowChangeEventArgs(DirectCast(e.Row, clsDrPoleDisplayMessage), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires while the row still holds its current values, before it is marked Deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not PoleDisplayMessageRowDeletingEvent Is Nothing) Then
                RaiseEvent PoleDisplayMessageRowDeleting(Me, New clsDtPoleDisplayMessageRowChangeEventArgs(DirectCast(e.Row, clsDrPoleDisplayMessage), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table entirely instead of marking it Deleted, so no
        ''' deletion remains for a later update to apply.
        ''' </summary>
        Public Sub RemovePoleDisplayMessageRow(ByVal row As clsDrPoleDisplayMessage)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Handler signature shared by all four typed row events.
        ''' </summary>
        Public Delegate Sub PoleDisplayMessageRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPoleDisplayMessageRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write through the column fields of its owning typed
    ''' table.
    ''' </summary>
    Friend Class clsDrPoleDisplayMessage
        Inherits DataRow

        ''' <summary>
        ''' The owning table, cached once so each property can reach its column field without a
        ''' cast.
        ''' </summary>
        Private m_dtPoleDisplayMessage As clsDtPoleDisplayMessage

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because the builder comes only from the typed table's
            ' NewRowFromBuilder.
            Me.m_dtPoleDisplayMessage = DirectCast(Me.Table, clsDtPoleDisplayMessage)

        End Sub

        ''' <summary>
        ''' CType on DBNull throws InvalidCastException. The non-null columns can still be DBNull on
        ''' a row from NewPoleDisplayMessageRow until they are assigned, so reading them early
        ''' throws.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.IDColumn), Integer))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPoleDisplayMessage.IDColumn) = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.DescriptionColumn), String))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtPoleDisplayMessage.DescriptionColumn) = value
            End Set
        End Property

        Public Property MessageLine1() As String
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.MessageLine1Column), String))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtPoleDisplayMessage.MessageLine1Column) = value
            End Set
        End Property

        Public Property EffectLine1() As Short
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.EffectLine1Column), Short))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPoleDisplayMessage.EffectLine1Column) = value
            End Set
        End Property

        Public Property UpdateRateLine1() As Short
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.UpdateRateLine1Column), Short))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPoleDisplayMessage.UpdateRateLine1Column) = value
            End Set
        End Property

        Public Property DateAndTimeLine1() As Boolean
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.DateAndTimeLine1Column), Boolean))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtPoleDisplayMessage.DateAndTimeLine1Column) = value
            End Set
        End Property

        Public Property ScrollChangeSizeLine1() As Short
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.ScrollChangeSizeLine1Column), Short))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPoleDisplayMessage.ScrollChangeSizeLine1Column) = value
            End Set
        End Property

        Public Property MessageLine2() As String
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.MessageLine2Column), String))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtPoleDisplayMessage.MessageLine2Column) = value
            End Set
        End Property

        Public Property EffectLine2() As Short
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.EffectLine2Column), Short))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPoleDisplayMessage.EffectLine2Column) = value
            End Set
        End Property

        Public Property UpdateRateLine2() As Short
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.UpdateRateLine2Column), Short))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPoleDisplayMessage.UpdateRateLine2Column) = value
            End Set
        End Property

        Public Property DateAndTimeLine2() As Boolean
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.DateAndTimeLine2Column), Boolean))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtPoleDisplayMessage.DateAndTimeLine2Column) = value
            End Set
        End Property

        Public Property ScrollChangeSizeLine2() As Short
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.ScrollChangeSizeLine2Column), Short))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtPoleDisplayMessage.ScrollChangeSizeLine2Column) = value
            End Set
        End Property

        ''' <summary>
        ''' A DBNull value fails the cast to Byte(), and that failure is raised again as a
        ''' StrongTypingException. Callers should check IsDBTimeStampNull first.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return (CType(Me(Me.m_dtPoleDisplayMessage.DBTimeStampColumn), Byte()))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtPoleDisplayMessage.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The only null test on the row, since DBTimeStamp is the only nullable column.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtPoleDisplayMessage.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Assigns DBNull directly, because the property setter accepts only a Byte() array.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtPoleDisplayMessage.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property StoreID() As Integer
            Get
                Return (CType(Me(Me.m_dtPoleDisplayMessage.StoreIDColumn), Integer))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtPoleDisplayMessage.StoreIDColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction for the typed row events. Both are fixed at
    ''' construction.
    ''' </summary>
    Friend Class clsDtPoleDisplayMessageRowChangeEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As clsDrPoleDisplayMessage, ByVal action As DataRowAction)

            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action

        End Sub
        Private eventRow As clsDrPoleDisplayMessage
        Private eventAction As DataRowAction

        Public ReadOnly Property Row() As clsDrPoleDisplayMessage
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
