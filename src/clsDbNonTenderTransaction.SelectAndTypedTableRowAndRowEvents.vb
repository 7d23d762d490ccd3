' Provides a strongly typed DataTable and DataRow for NonTenderTransaction data, an EventArgs type
' for its row events, and a shared helper that filters such a table in memory. A new table builds
' its nine columns in InitClass, while cloned or deserialized tables rebind the column fields by
' name in InitVars. Every row is created through NewRowFromBuilder, so the casts to
' clsDrNonTenderTransaction in the accessors and event overrides hold. LookupDataTableFromTable
' turns SqlParameters into a DataTable.Select filter and copies the matching rows into a fresh
' typed table.
Option Explicit On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNonTenderTransaction

#Region " Table: NonTenderTransaction "
    ''' <summary>
    ''' Typed datatable
    ''' </summary>
    Friend Class clsDtNonTenderTransaction
        Inherits TypedTableBase(Of clsDrNonTenderTransaction)

        ''' <summary>
        ''' Column fields read by every typed row accessor; InitClass sets them on a new table and
        ''' InitVars sets them when the columns already exist, so a row accessor on a table where
        ''' neither has run fails on a Nothing column.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcTransactionType As DataColumn
        Private m_dcBatchNumber As DataColumn
        Private m_dcTime As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcComment As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcReasonCodeID As DataColumn

        ''' <summary>
        ''' BeginInit/EndInit wrap InitClass so the column additions are applied as one
        ''' initialization batch.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "NonTenderTransaction"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies settings from an existing table but adds no columns, so the column fields stay
        ''' Nothing here. Case sensitivity, locale and namespace are copied only when they differ
        ''' from the source's DataSet, so the source table must belong to a DataSet.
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
        ''' Deserialization restores the columns in the base constructor, and InitVars then binds
        ''' the fields to them by name.
        ''' </summary>
        Protected Sub New( _
            ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property TransactionTypeColumn() As DataColumn
            Get
                Return Me.m_dcTransactionType
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property TimeColumn() As DataColumn
            Get
                Return Me.m_dcTime
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcReasonCodeID
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the untyped row at that position; an index outside 0 to Count - 1 throws from the
        ''' Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrNonTenderTransaction
            Get
                Return CType(MyBase.Rows(index), clsDrNonTenderTransaction)
            End Get
        End Property

        Public Delegate Sub NonTenderTransactionRowChangeEventHandler( _
            ByVal sender As Object, ByVal e As clsDtNonTenderTransactionRowChangeEventArgs)

        ''' <summary>
        ''' These typed events fire from the OnRow* overrides below, after the matching untyped
        ''' DataTable events.
        ''' </summary>
        Public Event NonTenderTransactionRowChanging As NonTenderTransactionRowChangeEventHandler
        Public Event NonTenderTransactionRowChanged As NonTenderTransactionRowChangeEventHandler
        Public Event NonTenderTransactionRowDeleting As NonTenderTransactionRowChangeEventHandler
        Public Event NonTenderTransactionRowDeleted As NonTenderTransactionRowChangeEventHandler

        Public Overloads Sub AddNonTenderTransactionRow(ByVal row As clsDrNonTenderTransaction)
            MyBase.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The array order must match the column order in InitClass. Nothing in the DBTimeStamp
        ''' slot means no value is given, so that column keeps its default, DBNull. A Comment of
        ''' Nothing is treated the same way, and Rows.Add then rejects it because Comment disallows
        ''' DBNull.
        ''' </summary>
        Public Overloads Function AddNonTenderTransactionRow( _
            ByVal ID As Integer, ByVal StoreID As Integer, ByVal TransactionType As Short, _
            ByVal BatchNumber As Integer, ByVal Time As Date, ByVal CashierID As Integer, _
            ByVal Comment As String, ByVal ReasonCodeID As Integer) As clsDrNonTenderTransaction
            Dim rowclsDrNonTenderTransaction As clsDrNonTenderTransaction = CType(Me.NewRow, clsDrNonTenderTransaction)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, TransactionType, BatchNumber, Time, CashierID, Comment, Nothing, ReasonCodeID}
            rowclsDrNonTenderTransaction.ItemArray = columnValuesArray
            MyBase.Rows.Add(rowclsDrNonTenderTransaction)
            Return rowclsDrNonTenderTransaction
        End Function

        ''' <summary>
        ''' The base Clone creates the copy through CreateInstance. InitVars then points the clone's
        ''' column fields at its own columns, not at this table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtNonTenderTransaction = CType(MyBase.Clone, clsDtNonTenderTransaction)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtNonTenderTransaction()
        End Function

        ''' <summary>
        ''' Each lookup is by column name, so a table lacking a column leaves that field Nothing
        ''' rather than throwing here.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcTransactionType = MyBase.Columns("TransactionType")
            Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
            Me.m_dcTime = MyBase.Columns("Time")
            Me.m_dcCashierID = MyBase.Columns("CashierID")
            Me.m_dcComment = MyBase.Columns("Comment")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcReasonCodeID = MyBase.Columns("ReasonCodeID")
        End Sub

        ''' <summary>
        ''' The order columns are added here fixes the ItemArray order used by
        ''' AddNonTenderTransactionRow: ID, StoreID, TransactionType, BatchNumber, Time, CashierID,
        ''' Comment, DBTimeStamp, ReasonCodeID.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcTransactionType = New DataColumn("TransactionType", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionType.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransactionType)
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBatchNumber)
            Me.m_dcTime = New DataColumn("Time", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcTime.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTime)
            Me.m_dcCashierID = New DataColumn("CashierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashierID)
            Me.m_dcComment = New DataColumn("Comment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcComment)
            ' DBTimeStamp is the only column that accepts DBNull, which is why it alone has
            ' IsNull/SetNull helpers on the row.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcReasonCodeID = New DataColumn("ReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcReasonCodeID)
        End Sub

        ''' <summary>
        ''' NewRow does not add the row to the table; it stays detached until passed to
        ''' AddNonTenderTransactionRow or Rows.Add.
        ''' </summary>
        Public Function NewNonTenderTransactionRow() As clsDrNonTenderTransaction
            Return CType(Me.NewRow, clsDrNonTenderTransaction)
        End Function

        ''' <summary>
        ''' Every row this table creates, including those from NewRow and ImportRow, comes through
        ''' here, so each is a clsDrNonTenderTransaction.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNonTenderTransaction(builder)
        End Function

        ''' <summary>
        ''' DataTable uses this type when it builds typed row arrays, such as the Select result that
        ''' LookupDataTableFromTable casts to clsDrNonTenderTransaction().
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(clsDrNonTenderTransaction)
        End Function

        ''' <summary>
        ''' The base call runs first, so untyped RowChanged handlers see the change before handlers
        ''' of the typed event.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent NonTenderTransactionRowChanged(Me, New clsDtNonTenderTransactionRowChangeEventArgs(CType(e.Row, clsDrNonTenderTransaction), e.Action))
        End Sub

        ''' <summary>
        ''' An exception thrown from a RowChanging handler propagates out of the change call, so
        ''' typed handlers can veto a change as untyped ones can.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent NonTenderTransactionRowChanging(Me, New clsDtNonTenderTransactionRowChangeEventArgs(CType(e.Row, clsDrNonTenderTransaction), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent NonTenderTransactionRowDeleted(Me, New clsDtNonTenderTransactionRowChangeEventArgs(CType(e.Row, clsDrNonTenderTransaction), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent NonTenderTransactionRowDeleting(Me, New clsDtNonTenderTransactionRowChangeEventArgs(CType(e.Row, clsDrNonTenderTransaction), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once rather than marking it Deleted.
        ''' </summary>
        Public Sub RemoveNonTenderTransactionRow(ByVal row As clsDrNonTenderTransaction)
            MyBase.Rows.Remove(row)
        End Sub

    End Class

    ''' <summary>
    ''' Typed datarow
    ''' </summary>
    Friend Class clsDrNonTenderTransaction
        Inherits DataRow

        ''' <summary>
        ''' Owning table, captured once at construction, whose column fields every property uses to
        ''' index this row.
        ''' </summary>
        Private m_dtNonTenderTransaction As clsDtNonTenderTransaction

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNonTenderTransaction = CType(Me.Table, clsDtNonTenderTransaction)
        End Sub

        Public Property ID() As Integer
            Get
                ' The getters cast directly; the non-DBTimeStamp columns forbid DBNull once the
                ' row is in the table, so these casts only meet typed values there.
                Return CType(Me(Me.m_dtNonTenderTransaction.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNonTenderTransaction.IDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtNonTenderTransaction.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNonTenderTransaction.StoreIDColumn) = value
            End Set
        End Property

        Public Property TransactionType() As Short
            Get
                Return CType(Me(Me.m_dtNonTenderTransaction.TransactionTypeColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNonTenderTransaction.TransactionTypeColumn) = value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtNonTenderTransaction.BatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNonTenderTransaction.BatchNumberColumn) = value
            End Set
        End Property

        Public Property Time() As Date
            Get
                Return CType(Me(Me.m_dtNonTenderTransaction.TimeColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtNonTenderTransaction.TimeColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtNonTenderTransaction.CashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNonTenderTransaction.CashierIDColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtNonTenderTransaction.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtNonTenderTransaction.CommentColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Casting DBNull to Byte() raises InvalidCastException, which is rethrown as
        ''' StrongTypingException with the original as inner; call IsDBTimeStampNull first to avoid
        ''' it.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtNonTenderTransaction.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtNonTenderTransaction.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtNonTenderTransaction.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, the only null state this column accepts; assigning the property to
        ''' Nothing is not used here for that.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtNonTenderTransaction.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property ReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtNonTenderTransaction.ReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNonTenderTransaction.ReasonCodeIDColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Row change event class
    ''' </summary>
    Friend Class clsDtNonTenderTransactionRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Holds the row and action passed from the table's OnRow* overrides; both are fixed at
        ''' construction.
        ''' </summary>
        Private eventRow As clsDrNonTenderTransaction
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrNonTenderTransaction, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrNonTenderTransaction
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

    ''' <summary>
    ''' Returns requested rows
    ''' </summary>
    ''' <param name="dtTable">Datatable to select from</param>
    ''' <param name="aspParams">Params on which to select (ANDed together)</param>
    ''' <returns>Requested datarows</returns>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As _
     clsDbNonTenderTransaction.clsDtNonTenderTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDbNonTenderTransaction.clsDtNonTenderTransaction

        ' One "Column = value" expression per parameter, joined with AND before the Select call.
        Dim alsFilterParams As New Generic.List(Of String)
        Dim adrSelectedRows() As clsDbNonTenderTransaction.clsDrNonTenderTransaction
        Dim drCurrentRow As clsDbNonTenderTransaction.clsDrNonTenderTransaction
        Dim dtFiltered As clsDbNonTenderTransaction.clsDtNonTenderTransaction

        Try
            dtFiltered = New clsDbNonTenderTransaction.clsDtNonTenderTransaction
            ' The parameter name minus its leading '@' is used as the column name, so "@StoreID"
            ' with value 5 becomes "StoreID = 5".
            For Each spCurrent As SqlParameter In aspParams
                ' validity check (and leading @)
                If Not spCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If
                ' create filter param based on the value's data type
                If TypeOf (spCurrent.Value) Is String Then
                    alsFilterParams.Add( _
                    spCurrent.ParameterName.Substring(1) & _
                    " = '" & CStr(spCurrent.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spCurrent.Value) Is Boolean Then
                    alsFilterParams.Add( _
                    spCurrent.ParameterName.Substring(1) & _
                    " = '" & CStr(CBool(spCurrent.Value)) & "'")
                ElseIf TypeOf (spCurrent.Value) Is Date Then
                    alsFilterParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                    spCurrent.ParameterName.Substring(1) & " = #{0}#", spCurrent.Value))
                ElseIf IsNumeric(spCurrent.Value) Then
                    alsFilterParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                    spCurrent.ParameterName.Substring(1) & " = {0}", spCurrent.Value))
                Else
                    Throw New ApplicationException( _
                     "Cannot select by data type '" & _
                     spCurrent.Value.GetType.ToString & _
                     "' on field [" & spCurrent.ParameterName.Substring(1) & "]")
                End If
            Next

            ' With no parameters the joined filter is an empty string, and Select then returns all
            ' rows. A name that is not a column makes Select throw, which the Catch below wraps.
            adrSelectedRows = CType(dtTable.Select( _
             String.Join(" AND ", alsFilterParams.ToArray)), clsDbNonTenderTransaction.clsDrNonTenderTransaction())

            If Not adrSelectedRows Is Nothing Then
                For Each drCurrentRow In adrSelectedRows
                    ' ImportRow copies values and row state into dtFiltered and leaves the source
                    ' table's rows unchanged; dtFiltered was built by the default constructor, so
                    ' it has the same columns.
                    dtFiltered.ImportRow(CType(drCurrentRow, DataRow))
                Next
            End If
        Catch eThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.LookupDataTableFromTable: Error filtering data in table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
        ' Returns a new table even when nothing matched; it is then empty but fully columned.
        Return dtFiltered
    End Function

End Class
