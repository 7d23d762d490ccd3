' Filters a typed Serial table by column values and defines the typed table, row and row-event
' classes behind it. LookupDataTableFromTable turns each SqlParameter into a DataTable.Select
' clause and joins them with AND. It then copies the matching rows into a new clsDtSerial.
' clsDtSerial builds eleven columns and keeps a field for each. clsDrSerial reads and writes those
' fields through the owning table it caches when created. The table's row overrides re-raise each
' change as a typed event carrying clsDtSerialRowChangeEventArgs.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbSerial

#Region " Table: Serial "
#Region " LookupDataTableFromTable "

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtSerial, ByVal ParamArray aspParams() As SqlParameter) As clsDtSerial

        Dim adrSelected() As clsDrSerial
        Dim drRow As clsDrSerial
        Dim dtReturn As clsDtSerial
        ' One "Column = literal" clause per parameter, in parameter order.
        Dim alsClauses As New Generic.List(Of String)

        Try

            ' The result is a fresh table built by InitClass, so it has the same column names that
            ' ImportRow matches on.
            dtReturn = New clsDtSerial
            ' Each name must start with '@', because Substring(1) drops the first character to get
            ' the column name.
            For Each spParameter As SqlParameter In aspParams

                ' Validate input
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If

                ' Embedded single quotes are doubled so the value stays one quoted string in the
                ' filter expression.
                If TypeOf spParameter.Value Is String Then
                    alsClauses.Add(spParameter.ParameterName.Substring(1) & " = '" & CStr(spParameter.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParameter.Value Is Boolean Then
                    ' CStr of a Boolean gives "True" or "False", which is compared as a quoted
                    ' string.
                    alsClauses.Add(spParameter.ParameterName.Substring(1) & " = '" & CStr(CBool(spParameter.Value)) & "'")
                ElseIf TypeOf spParameter.Value Is Date Then
                    ' Dates go inside #...# and are formatted with the invariant culture, so the
                    ' filter text does not depend on the thread's culture.
                    alsClauses.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParameter.ParameterName.Substring(1) & " = #{0}#", spParameter.Value))
                ElseIf IsNumeric(spParameter.Value) Then
                    ' Numbers are formatted with the invariant culture, so a decimal separator is
                    ' always '.' and is never read as a list separator.
                    alsClauses.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParameter.ParameterName.Substring(1) & " = {0}", spParameter.Value))
                Else
                    ' Any other value type is rejected, including DBNull.Value, since IsNumeric is
                    ' False for it; the outer handler then wraps this message.
                    Throw New ApplicationException("Cannot select by data type '" & spParameter.Value.GetType.ToString & "' on field [" & spParameter.ParameterName.Substring(1) & "]")
                End If

            Next

            ' The DirectCast works because Select builds its result array from the row type, which
            ' GetRowType below reports as clsDrSerial.
            adrSelected = DirectCast(dtTable.Select(String.Join(" AND ", alsClauses.ToArray)), clsDrSerial())

            If adrSelected IsNot Nothing Then
                For Each drRow In adrSelected
                    ' ImportRow copies each row's values and row state into dtReturn, so the
                    ' source table's rows stay where they are.
                    dtReturn.ImportRow(drRow)
                Next
            End If

        Catch exThread As ThreadAbortException
            ' Rethrown untouched so a thread abort is not turned into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the method and table name, and the original is
            ' kept as InnerException.
            Throw New ApplicationException("clsDbSerial.LookupDataTableFromTable: Error filtering data in table ""Serial"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

#End Region
#Region " dtSerial DataTable "

    ''' <summary>
    ''' Typed DataTable for Serial rows: columns are reached through cached fields instead of by
    ''' name, and rows are created as clsDrSerial.
    ''' </summary>
    Friend Class clsDtSerial
        Inherits TypedTableBase(Of clsDrSerial)

        ''' <summary>
        ''' The column fields are set by InitClass on normal construction or by InitVars after
        ''' cloning or deserialization; until then they are Nothing.
        ''' </summary>
        Private m_dcHQID As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcSerialNumber2 As DataColumn
        Private m_dcSerialNumber3 As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcTransactionEntryID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcSerialNumber As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcStatus As DataColumn

#Region " Constructors "

        ''' <summary>
        ''' InitClass runs between BeginInit and EndInit so the column set is finished before the
        ''' table leaves initialization.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Serial"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from another table and creates no columns. The source
        ''' table must belong to a DataSet, because each comparison reads table.DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)

            MyBase.New()
            Me.TableName = table.TableName
            ' Case sensitivity, locale and namespace are copied only where the source overrides
            ' its DataSet's value.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity

        End Sub

        ''' <summary>
        ''' The base constructor restores the columns from the stream; InitVars then rebinds the
        ''' fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)
            Me.InitVars()

        End Sub

#End Region
#Region " Column Accessors "

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property SerialNumber2Column() As DataColumn
            Get
                Return Me.m_dcSerialNumber2
            End Get
        End Property

        Public ReadOnly Property SerialNumber3Column() As DataColumn
            Get
                Return Me.m_dcSerialNumber3
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property TransactionEntryIDColumn() As DataColumn
            Get
                Return Me.m_dcTransactionEntryID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property

        Public ReadOnly Property SerialNumberColumn() As DataColumn
            Get
                Return Me.m_dcSerialNumber
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
            End Get
        End Property

#End Region
#Region " Rows Collection Accessors "

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because rows are created through NewRowFromBuilder.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrSerial
            Get
                Return CType(Me.Rows(index), clsDrSerial)
            End Get
        End Property

#End Region
#Region " Row Events "

        ''' <summary>
        ''' Raised by the OnRow overrides below, each after the matching base DataTable event.
        ''' </summary>
        Public Event SerialRowChanging As SerialRowChangeEventHandler
        Public Event SerialRowChanged As SerialRowChangeEventHandler
        Public Event SerialRowDeleting As SerialRowChangeEventHandler
        Public Event SerialRowDeleted As SerialRowChangeEventHandler

#End Region
#Region " AddSerialRow "

        Public Overloads Sub AddSerialRow(ByVal row As clsDrSerial)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Arguments follow the column order set in InitClass, except DBTimeStamp, which this
        ''' overload does not take.
        ''' </summary>
        Public Overloads Function AddSerialRow(ByVal HQID As Integer, ByVal LastUpdated As Date, ByVal SerialNumber2 As String, ByVal SerialNumber3 As String, ByVal StoreID As Integer, ByVal TransactionEntryID As Integer, ByVal ID As Integer, ByVal ItemID As Integer, ByVal SerialNumber As String, ByVal Status As Integer) As clsDrSerial

            Dim drRowSerial As clsDrSerial = CType(Me.NewRow, clsDrSerial)

            ' Position matters: ItemArray assigns by index, so this array must match InitClass's
            ' column order. The Nothing in the DBTimeStamp slot leaves that column at its default
            ' of DBNull.
            Dim columnValuesArray() As Object = New Object() {HQID, LastUpdated, SerialNumber2, SerialNumber3, StoreID, TransactionEntryID, ID, ItemID, SerialNumber, Nothing, Status}
            drRowSerial.ItemArray = columnValuesArray
            ' Adding raises the Changing and Changed events with DataRowAction.Add, and it fails
            ' if a non-nullable column is still DBNull.
            Me.Rows.Add(drRowSerial)
            Return drRowSerial

        End Function

#End Region
        ''' <summary>
        ''' The base Clone copies the schema into an instance from CreateInstance. InitVars is
        ''' needed because the copied fields would otherwise still point at this table's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable

            Dim cln As clsDtSerial = CType(MyBase.Clone, clsDtSerial)
            cln.InitVars()
            Return cln

        End Function
        ''' <summary>
        ''' Lets the base Clone and related DataTable operations produce a clsDtSerial rather than a
        ''' plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable

            Return New clsDtSerial()

        End Function

        ''' <summary>
        ''' Looks up each column by name; a column that is absent leaves its field Nothing, and the
        ''' row accessors then fail when they use it.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcSerialNumber2 = MyBase.Columns("SerialNumber2")
            Me.m_dcSerialNumber3 = MyBase.Columns("SerialNumber3")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcTransactionEntryID = MyBase.Columns("TransactionEntryID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcSerialNumber = MyBase.Columns("SerialNumber")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcStatus = MyBase.Columns("Status")
        End Sub
        ''' <summary>
        ''' The order of Columns.Add here fixes each column's index, which ItemArray in AddSerialRow
        ''' depends on.
        ''' </summary>
        Private Sub InitClass()

            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcSerialNumber2 = New DataColumn("SerialNumber2", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcSerialNumber2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSerialNumber2)
            Me.m_dcSerialNumber3 = New DataColumn("SerialNumber3", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcSerialNumber3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSerialNumber3)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcTransactionEntryID = New DataColumn("TransactionEntryID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcTransactionEntryID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransactionEntryID)
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcSerialNumber = New DataColumn("SerialNumber", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcSerialNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSerialNumber)
            ' Of the eleven columns, only DBTimeStamp allows DBNull; that is why it alone has the
            ' IsNull and SetNull helpers on the row.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcStatus = New DataColumn("Status", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcStatus.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStatus)

        End Sub

        ''' <summary>
        ''' Creates a detached row that is not in the table until AddSerialRow or Rows.Add is
        ''' called.
        ''' </summary>
        Public Function NewSerialRow() As clsDrSerial
            Return CType(Me.NewRow, clsDrSerial)
        End Function

        ''' <summary>
        ''' Called by DataTable whenever it makes a row, so every row in this table is a
        ''' clsDrSerial.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrSerial(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which type to use for row arrays, including the arrays Select returns.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrSerial)
        End Function

        ''' <summary>
        ''' The base call runs first, so handlers of the untyped RowChanged event see the change
        ''' before SerialRowChanged handlers do.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' SerialRowChangedEvent is the backing delegate Visual Basic creates for the event;
            ' the check avoids building event args when nothing is listening.
            If (Not (Me.SerialRowChangedEvent) Is Nothing) Then
                RaiseEvent SerialRowChanged(Me, New clsDtSerialRowChangeEventArgs(CType(e.Row, clsDrSerial), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)

            MyBase.OnRowChanging(e)
            If (Not (Me.SerialRowChangingEvent) Is Nothing) Then
                RaiseEvent SerialRowChanging(Me, New clsDtSerialRowChangeEventArgs(CType(e.Row, clsDrSerial), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.SerialRowDeletedEvent) Is Nothing) Then
                RaiseEvent SerialRowDeleted(Me, New clsDtSerialRowChangeEventArgs(CType(e.Row, clsDrSerial), e.Action))
            End If

        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SerialRowDeletingEvent) Is Nothing) Then
                RaiseEvent SerialRowDeleting(Me, New clsDtSerialRowChangeEventArgs(CType(e.Row, clsDrSerial), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection directly, unlike Delete, which marks it
        ''' for deletion.
        ''' </summary>
        Public Sub RemoveSerialRow(ByVal row As clsDrSerial)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Handler signature shared by all four typed row events.
        ''' </summary>
        Public Delegate Sub SerialRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtSerialRowChangeEventArgs)

    End Class

#End Region
#Region " drSerial DataRow "

    ''' <summary>
    ''' Typed row whose properties cast the stored values. Reading a non-nullable property that
    ''' holds DBNull throws InvalidCastException from CType.
    ''' </summary>
    Friend Class clsDrSerial
        Inherits DataRow

        Private m_dtSerial As clsDtSerial

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so each accessor reaches its column through a field instead
            ' of a name lookup.
            Me.m_dtSerial = CType(Me.Table, clsDtSerial)
        End Sub

#Region " Column Accessors "

        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtSerial.HQIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSerial.HQIDColumn) = Value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtSerial.LastUpdatedColumn), Date)
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtSerial.LastUpdatedColumn) = Value
            End Set
        End Property

        Public Property SerialNumber2() As String
            Get
                Return CType(Me(Me.m_dtSerial.SerialNumber2Column), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSerial.SerialNumber2Column) = Value
            End Set
        End Property

        Public Property SerialNumber3() As String
            Get
                Return CType(Me(Me.m_dtSerial.SerialNumber3Column), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSerial.SerialNumber3Column) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtSerial.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSerial.StoreIDColumn) = Value
            End Set
        End Property

        Public Property TransactionEntryID() As Integer
            Get
                Return CType(Me(Me.m_dtSerial.TransactionEntryIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSerial.TransactionEntryIDColumn) = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtSerial.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSerial.IDColumn) = Value
            End Set
        End Property

        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtSerial.ItemIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSerial.ItemIDColumn) = Value
            End Set
        End Property

        Public Property SerialNumber() As String
            Get
                Return CType(Me(Me.m_dtSerial.SerialNumberColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSerial.SerialNumberColumn) = Value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' Check IsDBTimeStampNull before reading, because a DBNull value cannot be cast to
                ' Byte().
                Try
                    Return CType(Me(Me.m_dtSerial.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    ' DBNull is reported as a StrongTypingException, and the cast error is kept as
                    ' the inner exception.
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtSerial.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtSerial.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Storing DBNull is the only way to clear this column; AllowDBNull is True only for
            ' DBTimeStamp.
            Me(Me.m_dtSerial.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property Status() As Integer
            Get
                Return CType(Me(Me.m_dtSerial.StatusColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSerial.StatusColumn) = Value
            End Set
        End Property

#End Region

    End Class

#End Region
#Region " dtSerialRowChangeEvent "

    ''' <summary>
    ''' Carries the row and the action from a DataRowChangeEventArgs; both are fixed when it is
    ''' constructed.
    ''' </summary>
    Friend Class clsDtSerialRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrSerial
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrSerial, ByVal action As DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrSerial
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

End Class
