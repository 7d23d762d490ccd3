' Deletes AccountReceivable records in SQL Server by ID inside a caller-supplied transaction, and
' filters an in-memory typed table with a DataTable.Select expression built from SqlParameter
' name/value pairs. clsDtAccountReceivable is a typed DataTable that defines eleven columns in a
' fixed order and caches them in fields. Its NewRow creates clsDrAccountReceivable rows, whose
' properties read and write through those cached columns. The base table's row events are raised
' again as typed events carrying clsDtAccountReceivableRowChangeEventArgs. The column fields must
' be set before any row property is used: InitClass sets them at construction, and InitVars sets
' them after Clone or deserialization.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivable
#Region " Shared Subs "

    ''' <summary>
    ''' Runs a parameterized DELETE on the connection and transaction the caller passes in; the
    ''' caller owns both, must open the connection first, and decides whether to commit or roll
    ''' back. An ID that matches no record is not an error, because the affected-row count from
    ''' ExecuteNonQuery is discarded. Any failure other than a thread abort is rethrown as
    ''' ApplicationException with the original as inner exception.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)

        Try
            Dim strSql As String = _
             "DELETE FROM [AccountReceivable] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, _
             scConnection, stTransaction)

                ' Fifteen seconds; a delete that runs longer, for example while blocked by another
                ' transaction's lock, ends in a SqlException that the handler below wraps.
                scCommand.CommandTimeout = 15

                ' The ID travels as a typed parameter value rather than as text spliced into the
                ' statement.
                scCommand.Parameters.AddWithValue("@ID", intID)

                scCommand.ExecuteNonQuery()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' Rethrown as is so that a thread abort is not reported as a data error by the general
            ' handler below.
            Throw

        Catch exExcept As Exception
            Throw New ApplicationException("clsDbAccountReceivable.Delete: Error deleting data from table ""AccountReceivable"": " & exExcept.Message, exExcept)

        End Try

    End Sub
#End Region

#Region " Shared Functions "

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' Selects a single row from the passed in table.
    ''' </summary>
    ''' <param name="dtTable">The table to select the data from.</param>
    ''' <param name="aspParams">Parameters to select on.</param>
    ''' -----------------------------------------------------------------------
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtAccountReceivable, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivable

        ' Returns the first row that Select yields for the built filter, or Nothing when no row
        ' matches. Each parameter becomes one "column = value" clause, and the clauses are joined
        ' with AND. The column name is the parameter name without its first character.
        Try
            ' build the filter
            Dim lstrFilter As New Generic.List(Of String)
            ' Example: @StoreID = 3 and @ValneVikInvoiceNumber = "A'1" produce the filter "StoreID
            ' = 3 AND ValneVikInvoiceNumber = 'A''1'".
            For Each spParam As SqlParameter In aspParams
                ' Substring(1) drops the first character unconditionally, so without this check a
                ' name such as "StoreID" would quietly become the column "toreID".
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Order matters: String, Boolean and Date are tested before IsNumeric, so a
                ' numeric-looking string is still quoted as text. Any other type, such as a Guid
                ' or a byte array, reaches the final Else and throws.
                If TypeOf (spParam.Value) Is String Then
                    ' Embedded single quotes are doubled, which is how the DataTable expression
                    ' syntax escapes them inside a quoted literal.
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    ' A Boolean becomes quoted text, so @X = True gives "X = 'True'", and the
                    ' expression engine converts it when comparing with the column.
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    ' Dates are wrapped in # delimiters and formatted with the invariant culture,
                    ' so the Select parser reads them the same way whatever the current culture
                    ' is.
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Invariant number formatting keeps '.' as the decimal separator; under a
                    ' culture that uses commas, 12.5 still becomes "Balance = 12.5".
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & _
                     spParam.Value.GetType.ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' find the records
            Dim larRows() As clsDrAccountReceivable = _
             CType(dtTable.Select(String.Join(" AND ", lstrFilter.ToArray)), clsDrAccountReceivable())

            ' With no parameters the joined filter is an empty string, and Select then returns
            ' every row, so the first row of the table comes back.
            If larRows Is Nothing OrElse larRows.Length = 0 Then
                Return Nothing
            End If

            ' When several rows match, only the first one Select returns is used and the rest are
            ' ignored.
            Return larRows(0)

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch exExcept As Exception
            ' This also catches errors raised by Select itself, such as a parameter naming a
            ' column the table does not have.
            Throw New ApplicationException("clsDbAccountReceivable.LookupDataRowFromTable: Error filtering data in table ""AccountReceivable"": " & exExcept.Message, exExcept)
        End Try
    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' Copies all matching rows from the passed in table into a new table.
    ''' </summary>
    ''' <param name="dtTable">The table to select the data from.</param>
    ''' <param name="aspParams">Parameters to select on.</param>
    ''' -----------------------------------------------------------------------
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtAccountReceivable, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable

        ' Builds the same filter as LookupDataRowFromTable and copies every matching row into a
        ' new table. When nothing matches, the result is an empty table, never Nothing.
        Try
            ' build the filter
            Dim lstrFilter As New Generic.List(Of String)
            ' Same filter rules as LookupDataRowFromTable; a change to one loop has to be repeated
            ' in the other, or the two functions will match different rows for the same
            ' parameters.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & _
                     spParam.Value.GetType.ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' find the records
            Dim larRows() As clsDrAccountReceivable = _
             CType(dtTable.Select(String.Join(" AND ", lstrFilter.ToArray)), clsDrAccountReceivable())

            ' The parameterless constructor gives the result the full column set from InitClass,
            ' which ImportRow needs in order to place each value.
            Dim ldtTable As New clsDtAccountReceivable

            If Not larRows Is Nothing Then
                For Each drAccountReceivable As clsDrAccountReceivable In larRows
                    ' ImportRow copies the values and row state into the new table, while the
                    ' source rows stay in dtTable. Edits to the returned rows therefore leave the
                    ' originals unchanged.
                    ldtTable.ImportRow(drAccountReceivable)
                Next
            End If

            Return ldtTable

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch exExcept As Exception
            Throw New ApplicationException("clsDbAccountReceivable.LookupDataTableFromTable: Error filtering data in table ""AccountReceivable"": " & exExcept.Message, exExcept)
        End Try
    End Function
#End Region

#Region " clsDtAccountReceivable "
    ''' <summary>
    ''' Typed table for AccountReceivable data: it defines the columns, hands out typed rows and
    ''' raises typed row events.
    ''' </summary>
    Friend Class clsDtAccountReceivable
        Inherits TypedTableBase(Of clsDrAccountReceivable)

        ''' <summary>
        ''' These cached column references are what every clsDrAccountReceivable property indexes
        ''' by. They stay Nothing until InitClass or InitVars fills them.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcCustomerID As DataColumn
        Private m_dcDate As DataColumn
        Private m_dcDueDate As DataColumn
        Private m_dcOriginalAmount As DataColumn
        Private m_dcTransactionNumber As DataColumn
        Private m_dcType As DataColumn
        Private m_dcBalance As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcValneVikInvoiceNumber As DataColumn

        ''' <summary>
        ''' Builds the schema between BeginInit and EndInit, so the table is only fully usable once
        ''' all eleven columns have been added. The table name is always AccountReceivable here.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "AccountReceivable"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies the name, prefix and capacity. It copies case sensitivity, locale and namespace
        ''' only where they differ from the source table's DataSet, so table.DataSet must not be
        ''' Nothing. This constructor adds no columns and does not set the column fields.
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
        ''' binds the cached fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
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

        Public ReadOnly Property CustomerIDColumn() As DataColumn
            Get
                Return Me.m_dcCustomerID
            End Get
        End Property

        Public ReadOnly Property DateColumn() As DataColumn
            Get
                Return Me.m_dcDate
            End Get
        End Property

        Public ReadOnly Property DueDateColumn() As DataColumn
            Get
                Return Me.m_dcDueDate
            End Get
        End Property

        Public ReadOnly Property OriginalAmountColumn() As DataColumn
            Get
                Return Me.m_dcOriginalAmount
            End Get
        End Property

        Public ReadOnly Property TransactionNumberColumn() As DataColumn
            Get
                Return Me.m_dcTransactionNumber
            End Get
        End Property

        Public ReadOnly Property TypeColumn() As DataColumn
            Get
                Return Me.m_dcType
            End Get
        End Property

        Public ReadOnly Property BalanceColumn() As DataColumn
            Get
                Return Me.m_dcBalance
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property ValneVikInvoiceNumberColumn() As DataColumn
            Get
                Return Me.m_dcValneVikInvoiceNumber
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrAccountReceivable
            Get
                Return CType(Me.Rows(index), clsDrAccountReceivable)
            End Get
        End Property

        ''' <summary>
        ''' Each of these typed events is raised just after the matching base DataTable event
        ''' handling in the OnRow overrides below.
        ''' </summary>
        Public Event AccountReceivableRowChanging As AccountReceivableRowChangeEventHandler

        Public Event AccountReceivableRowChanged As AccountReceivableRowChangeEventHandler

        Public Event AccountReceivableRowDeleting As AccountReceivableRowChangeEventHandler

        Public Event AccountReceivableRowDeleted As AccountReceivableRowChangeEventHandler

        Public Overloads Sub AddAccountReceivableRow(ByVal row As clsDrAccountReceivable)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Arguments are placed into ItemArray by position, so their order must follow the column
        ''' order in InitClass. The Nothing in the tenth slot leaves DBTimeStamp at its default of
        ''' DBNull.
        ''' </summary>
        Public Overloads Function AddAccountReceivableRow(ByVal ID As Integer, _
         ByVal StoreID As Integer, ByVal CustomerID As Integer, ByVal [Date] As Date, _
         ByVal DueDate As Date, ByVal OriginalAmount As Decimal, _
         ByVal TransactionNumber As Integer, ByVal Type As Short, _
         ByVal Balance As Decimal, ByVal ValneVikInvoiceNumber As String) _
         As clsDrAccountReceivable

            Dim drAccountReceivable As clsDrAccountReceivable = CType(Me.NewRow, clsDrAccountReceivable)

            Dim larField() As Object = { _
                ID, StoreID, CustomerID, [Date], DueDate, OriginalAmount, _
                TransactionNumber, Type, Balance, Nothing, ValneVikInvoiceNumber}

            ' If ValneVikInvoiceNumber is passed as Nothing, that slot is also left at its
            ' default, DBNull.
            drAccountReceivable.ItemArray = larField
            ' Adding the row raises the changing and changed events with the Add action, and the
            ' row becomes Added in the table.
            Me.Rows.Add(drAccountReceivable)

            Return drAccountReceivable
        End Function

        ''' <summary>
        ''' InitVars rebinds the cached fields by name to the clone's own columns, so rows of the
        ''' clone read the clone's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtAccountReceivable = CType(MyBase.Clone, clsDtAccountReceivable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base class calls this when it needs a fresh instance, such as during Clone, so the
        ''' copy is this typed class rather than a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtAccountReceivable()
        End Function

        ''' <summary>
        ''' Looks each column up by name. A name not present in Columns leaves its field Nothing,
        ''' and any row property using that field then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcStoreID = Me.Columns("StoreID")
            Me.m_dcCustomerID = Me.Columns("CustomerID")
            Me.m_dcDate = Me.Columns("Date")
            Me.m_dcDueDate = Me.Columns("DueDate")
            Me.m_dcOriginalAmount = Me.Columns("OriginalAmount")
            Me.m_dcTransactionNumber = Me.Columns("TransactionNumber")
            Me.m_dcType = Me.Columns("Type")
            Me.m_dcBalance = Me.Columns("Balance")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
            Me.m_dcValneVikInvoiceNumber = Me.Columns("ValneVikInvoiceNumber")
        End Sub

        ''' <summary>
        ''' Column order here fixes the positions used by ItemArray. Every column except DBTimeStamp
        ''' and ValneVikInvoiceNumber rejects DBNull.
        ''' </summary>
        Private Sub InitClass()
            ' A Nothing expression makes each column a stored value rather than a computed one.
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)

            Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcStoreID)

            Me.m_dcCustomerID = New DataColumn("CustomerID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcCustomerID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcCustomerID)

            Me.m_dcDate = New DataColumn("Date", GetType(Date), Nothing, MappingType.Element)
            Me.m_dcDate.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDate)

            Me.m_dcDueDate = New DataColumn("DueDate", GetType(Date), Nothing, MappingType.Element)
            Me.m_dcDueDate.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDueDate)

            Me.m_dcOriginalAmount = New DataColumn("OriginalAmount", GetType(Decimal), Nothing, MappingType.Element)
            Me.m_dcOriginalAmount.AllowDBNull = False
            Me.Columns.Add(Me.m_dcOriginalAmount)

            Me.m_dcTransactionNumber = New DataColumn("TransactionNumber", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcTransactionNumber.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTransactionNumber)

            Me.m_dcType = New DataColumn("Type", GetType(Short), Nothing, MappingType.Element)
            Me.m_dcType.AllowDBNull = False
            Me.Columns.Add(Me.m_dcType)

            Me.m_dcBalance = New DataColumn("Balance", GetType(Decimal), Nothing, MappingType.Element)
            Me.m_dcBalance.AllowDBNull = False
            Me.Columns.Add(Me.m_dcBalance)

            ' DBTimeStamp holds a byte array. AddAccountReceivableRow leaves it DBNull, so a new
            ' row has no value here until one is loaded or set.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)

            Me.m_dcValneVikInvoiceNumber = New DataColumn("ValneVikInvoiceNumber", GetType(String), Nothing, MappingType.Element)
            Me.m_dcValneVikInvoiceNumber.AllowDBNull = True
            Me.Columns.Add(Me.m_dcValneVikInvoiceNumber)
        End Sub

        ''' <summary>
        ''' Returns a detached row with DBNull in every column. Set at least the non-null columns
        ''' before passing it to AddAccountReceivableRow, or adding it fails.
        ''' </summary>
        Public Function NewAccountReceivableRow() As clsDrAccountReceivable
            Return CType(Me.NewRow, clsDrAccountReceivable)
        End Function

        ''' <summary>
        ''' NewRow, ImportRow and the other row-creating paths of DataTable come through here, which
        ''' is why every row in this table is a clsDrAccountReceivable.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrAccountReceivable(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrAccountReceivable)
        End Function

        ''' <summary>
        ''' The base handler runs first, then the typed event. The cast of e.Row relies on rows
        ''' being created by NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent AccountReceivableRowChanged(Me, New clsDtAccountReceivableRowChangeEventArgs(CType(e.Row, clsDrAccountReceivable), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent AccountReceivableRowChanging(Me, New clsDtAccountReceivableRowChangeEventArgs(CType(e.Row, clsDrAccountReceivable), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent AccountReceivableRowDeleted(Me, New clsDtAccountReceivableRowChangeEventArgs(CType(e.Row, clsDrAccountReceivable), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent AccountReceivableRowDeleting(Me, New clsDtAccountReceivableRowChangeEventArgs(CType(e.Row, clsDrAccountReceivable), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection entirely rather than marking it Deleted,
        ''' so nothing about it stays in this table.
        ''' </summary>
        Public Sub RemoveAccountReceivableRow(ByVal row As clsDrAccountReceivable)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub AccountReceivableRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtAccountReceivableRowChangeEventArgs)

    End Class
#End Region

#Region " clsDrAccountReceivable "
    ''' <summary>
    ''' Typed row whose properties convert to and from column values, using the owning table's
    ''' cached column fields.
    ''' </summary>
    Friend Class clsDrAccountReceivable
        Inherits DataRow

        Private m_dtAccountReceivable As clsDtAccountReceivable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached once here, so each property can reach the column fields
            ' without casting Me.Table again.
            Me.m_dtAccountReceivable = CType(Me.Table, clsDtAccountReceivable)
        End Sub

        Public Property ID() As Integer
            Get
                ' Non-nullable columns are cast directly. A DBNull here, as in a new row whose
                ' value was never set, makes the cast throw InvalidCastException, and this getter
                ' does not catch it.
                Return CType(Me(Me.m_dtAccountReceivable.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                ' Setting a value raises the table's changing and changed events, and the column
                ' rejects values that cannot convert to its type.
                Me(Me.m_dtAccountReceivable.IDColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivable.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtAccountReceivable.StoreIDColumn) = Value
            End Set
        End Property

        Public Property CustomerID() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivable.CustomerIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtAccountReceivable.CustomerIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Brackets are needed because Date is a keyword in Visual Basic.
        ''' </summary>
        Public Property [Date]() As Date
            Get
                Return CType(Me(Me.m_dtAccountReceivable.DateColumn), Date)
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtAccountReceivable.DateColumn) = Value
            End Set
        End Property

        Public Property DueDate() As Date
            Get
                Return CType(Me(Me.m_dtAccountReceivable.DueDateColumn), Date)
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtAccountReceivable.DueDateColumn) = Value
            End Set
        End Property

        Public Property OriginalAmount() As Decimal
            Get
                Return CType(Me(Me.m_dtAccountReceivable.OriginalAmountColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtAccountReceivable.OriginalAmountColumn) = Value
            End Set
        End Property

        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(Me.m_dtAccountReceivable.TransactionNumberColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtAccountReceivable.TransactionNumberColumn) = Value
            End Set
        End Property

        Public Property Type() As Short
            Get
                Return CType(Me(Me.m_dtAccountReceivable.TypeColumn), Short)
            End Get
            Set(ByVal Value As Short)
                Me(Me.m_dtAccountReceivable.TypeColumn) = Value
            End Set
        End Property

        Public Property Balance() As Decimal
            Get
                Return CType(Me(Me.m_dtAccountReceivable.BalanceColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtAccountReceivable.BalanceColumn) = Value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' A DBNull value cannot be cast to Byte(); the resulting InvalidCastException is
                ' rethrown as StrongTypingException. Call IsDBTimeStampNull first when the column
                ' may be empty.
                Try
                    Return CType(Me(Me.m_dtAccountReceivable.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtAccountReceivable.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtAccountReceivable.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which IsDBTimeStampNull then reports as True, and after which the getter
        ''' throws.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtAccountReceivable.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property ValneVikInvoiceNumber() As String
            Get
                ' As for DBTimeStamp, a DBNull value is reported as StrongTypingException; call
                ' IsValneVikInvoiceNumberNull first when the value may be missing.
                Try
                    Return CType(Me(Me.m_dtAccountReceivable.ValneVikInvoiceNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ValneVikInvoiceNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtAccountReceivable.ValneVikInvoiceNumberColumn) = Value
            End Set
        End Property

        Public Function IsValneVikInvoiceNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtAccountReceivable.ValneVikInvoiceNumberColumn)
        End Function

        Public Sub SetValneVikInvoiceNumberNull()
            ' Stores DBNull, which IsValneVikInvoiceNumberNull then reports as True.
            Me(Me.m_dtAccountReceivable.ValneVikInvoiceNumberColumn) = System.Convert.DBNull
        End Sub

    End Class
#End Region

#Region " clsDtAccountReceivableRowChangeEventArgs "
    ''' <summary>
    ''' Carries the typed row and the action for the typed table events. Both values are fixed at
    ''' construction.
    ''' </summary>
    Friend Class clsDtAccountReceivableRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrAccountReceivable
        Private eventAction As DataRowAction

        ''' <summary>
        ''' The action is the DataRowAction from the base event, for example Add, Change or Delete,
        ''' passed through unchanged.
        ''' </summary>
        Public Sub New(ByVal row As clsDrAccountReceivable, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrAccountReceivable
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
