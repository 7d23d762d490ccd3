' Defines a typed in-memory SalesRep table, its typed row and its row-event arguments, plus a
' shared helper that filters such a table. LookupDataTableFromTable turns named SQL parameters
' into a DataTable filter expression, runs it against a caller's clsDtSalesRep and copies the
' matches into a fresh clsDtSalesRep. clsDtSalesRep builds twelve columns in a fixed order that
' the positional AddSalesRepRow relies on, and keeps a field per column that clsDrSalesRep reads
' through its owning table. Row changes on the table are re-raised as typed events carrying
' clsDtSalesRepRowChangeEventArgs, after the base DataTable handlers have run.
Partial Friend NotInheritable Class clsDbSalesRep

    ' *********************************************************************
    '
    '       Select the requested row.
    '
    ' *********************************************************************
    ' Do not retrieve more than one row of data unless your code expects
    ' such behaviour.  Retrieving just one row is more efficient.
    '
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtSalesRep, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtSalesRep

        ' Collects one "Column = value" condition per parameter; they are joined with AND. For
        ' example, @Number = "O'Brien" and @StoreID = 3 give "Number = 'O''Brien' AND StoreID =
        ' 3".
        Dim arrStrings As New List(Of String)
        Dim dtReturn As clsDtSalesRep
        Try
            ' The result is always a new, separate table. With no matches it is returned empty
            ' rather than as Nothing.
            dtReturn = New clsDtSalesRep
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The column name is the parameter name without its first character. That is why
                ' the '@' is required: without it, Substring(1) would cut off a real letter of the
                ' column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(String.Concat("Parameter name missing leading '@'. Parameter: ", spParam.ParameterName))
                End If
                If TypeOf spParam.Value Is String Then
                    ' Single quotes are doubled so a quote inside the value cannot end the string
                    ' literal in the filter expression.
                    arrStrings.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Concatenating the Boolean yields the text True or False inside quotes, for
                    ' example "Active = 'True'".
                    arrStrings.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    ' Date literals in a DataTable expression are written between # signs.
                    ' Invariant formatting keeps the text independent of the current culture.
                    arrStrings.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, String.Concat(spParam.ParameterName.Substring(1), " = #{0}#"), spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Numbers are formatted with the invariant culture so the decimal separator is
                    ' always a period, for example 1.5 and never 1,5.
                    arrStrings.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, String.Concat(spParam.ParameterName.Substring(1), " = {0}"), spParam.Value))
                Else
                    ' Any other type, including DBNull.Value (IsNumeric rejects it), cannot be
                    ' expressed as a filter and stops the whole lookup.
                    Throw New ApplicationException(String.Concat("Cannot select by data type '", spParam.Value.GetType.ToString, "' on field [", spParam.ParameterName.Substring(1), "]"))
                End If
            Next

            ' With no parameters the joined filter is empty, and Select returns every row. The
            ' cast to clsDrSalesRep() works because GetRowType makes Select build an array of the
            ' typed row class.
            Dim drFound As clsDrSalesRep() = CType(dtTable.Select(String.Join(" AND ", arrStrings.ToArray)), clsDrSalesRep())
            If Not drFound Is Nothing Then
                For Each drResult As clsDrSalesRep In drFound
                    ' ImportRow copies each row together with its values and row state into
                    ' dtReturn. The rows in dtTable are not moved or changed.
                    dtReturn.ImportRow(drResult)
                Next
            End If

        Catch Ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown untouched so it is not wrapped in the
            ' ApplicationException below.
            Throw
        Catch Ex As Exception
            ' Every other failure, including the parameter checks above, is rewrapped with the
            ' method name and the original as InnerException.
            Throw New ApplicationException("clsDbSalesRep.LookupDataTableFromTable: Error filtering data in table ""SalesRep"": " & Ex.Message, Ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Strongly typed SalesRep table. Each m_dc field caches one column so rows and callers can
    ''' index by DataColumn rather than by name.
    ''' </summary>
    Friend Class clsDtSalesRep

        Inherits System.Data.TypedTableBase(Of clsDrSalesRep)

        Private m_dcHQID As System.Data.DataColumn
        Private m_dcLastUpdated As System.Data.DataColumn
        Private m_dcNumber As System.Data.DataColumn
        Private m_dcStoreID As System.Data.DataColumn
        Private m_dcID As System.Data.DataColumn
        Private m_dcName As System.Data.DataColumn
        Private m_dcPercentOfSale As System.Data.DataColumn
        Private m_dcPercentOfProfit As System.Data.DataColumn
        Private m_dcFixedRate As System.Data.DataColumn
        Private m_dcEmailAddress As System.Data.DataColumn
        Private m_dcDBTimeStamp As System.Data.DataColumn
        Private m_dcTelephone As System.Data.DataColumn

        ''' <summary>
        ''' BeginInit/EndInit bracket the column setup so the table is only finalised once all
        ''' twelve columns exist.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "SalesRep"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from another table. Table must belong to a DataSet, because
        ''' its DataSet is read here. CaseSensitive, Locale and Namespace are copied only when they
        ''' differ from that DataSet's values. This constructor does not call InitClass or InitVars.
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
        ''' The base constructor restores columns from the serialized data. InitVars then binds the
        ''' m_dc fields to those restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property HQIDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcNumber
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property NameColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcName
            End Get
        End Property

        Public ReadOnly Property PercentOfSaleColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcPercentOfSale
            End Get
        End Property

        Public ReadOnly Property PercentOfProfitColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcPercentOfProfit
            End Get
        End Property

        Public ReadOnly Property FixedRateColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcFixedRate
            End Get
        End Property

        Public ReadOnly Property EmailAddressColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcEmailAddress
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property TelephoneColumn() As System.Data.DataColumn
            Get
                Return Me.m_dcTelephone
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count also counts rows that have been marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the row at that position in Rows, cast to the typed row. An index outside 0 to
        ''' Count - 1 fails in Rows.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrSalesRep
            Get
                Return CType(Me.Rows(index), clsDrSalesRep)
            End Get
        End Property

        ''' <summary>
        ''' The four typed events are raised from the OnRow* overrides below, each after the
        ''' matching base DataTable event.
        ''' </summary>
        Public Event SalesRepRowChanging As SalesRepRowChangeEventHandler

        Public Event SalesRepRowChanged As SalesRepRowChangeEventHandler

        Public Event SalesRepRowDeleting As SalesRepRowChangeEventHandler

        Public Event SalesRepRowDeleted As SalesRepRowChangeEventHandler

        Public Overloads Sub AddSalesRepRow(ByVal row As clsDrSalesRep)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds a row from individual values. The order of anFields must match the column order
        ''' set in InitClass.
        ''' </summary>
        Public Overloads Function AddSalesRepRow(ByVal HQID As Integer, ByVal LastUpdated As Date, _
                    ByVal Number As String, ByVal StoreID As Integer, ByVal ID As Integer, _
                    ByVal Name As String, ByVal PercentOfSale As Single, _
                    ByVal PercentOfProfit As Single, ByVal FixedRate As Decimal, _
                    ByVal EmailAddress As String, ByVal Telephone As String _
                ) As clsDrSalesRep

            Dim drNew As clsDrSalesRep = CType(Me.NewRow, clsDrSalesRep)
            ' DBTimeStamp is the eleventh entry and has no parameter. It is always set to DBNull,
            ' which is allowed because it is the only nullable column.
            Dim anFields As Object() = New Object() {HQID, LastUpdated, Number, StoreID, ID, _
                                                     Name, PercentOfSale, PercentOfProfit, _
                                                     FixedRate, EmailAddress, System.Convert.DBNull, Telephone _
                                                    }
            drNew.ItemArray = anFields
            ' Adding the row checks the non-null rules. A Nothing string for a non-nullable column
            ' such as Name is stored as DBNull and rejected here.
            Me.Rows.Add(drNew)
            Return drNew
        End Function

        ''' <summary>
        ''' MyBase.Clone creates the copy through CreateInstance, so the cast holds. InitVars then
        ''' binds the clone's fields to its own columns, so the clone does not point at this table's
        ''' columns.
        ''' </summary>
        Public Overloads Overrides Function Clone() As System.Data.DataTable
            Dim cln As clsDtSalesRep = CType(MyBase.Clone, clsDtSalesRep)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' DataTable uses this factory when copying the table, so copies are clsDtSalesRep rather
        ''' than plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New clsDtSalesRep()
        End Function

        ''' <summary>
        ''' Rebinds each cached column by name. A column missing from Columns leaves its field as
        ''' Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcHQID = Me.Columns("HQID")
            Me.m_dcLastUpdated = Me.Columns("LastUpdated")
            Me.m_dcNumber = Me.Columns("Number")
            Me.m_dcStoreID = Me.Columns("StoreID")
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcName = Me.Columns("Name")
            Me.m_dcPercentOfSale = Me.Columns("PercentOfSale")
            Me.m_dcPercentOfProfit = Me.Columns("PercentOfProfit")
            Me.m_dcFixedRate = Me.Columns("FixedRate")
            Me.m_dcEmailAddress = Me.Columns("EmailAddress")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
            Me.m_dcTelephone = Me.Columns("Telephone")
        End Sub

        ''' <summary>
        ''' The order of the Columns.Add calls sets each column's position in ItemArray. Every
        ''' column except DBTimeStamp rejects DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcHQID = New System.Data.DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcHQID)

            Me.m_dcLastUpdated = New System.Data.DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = False
            Me.Columns.Add(Me.m_dcLastUpdated)

            Me.m_dcNumber = New System.Data.DataColumn("Number", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcNumber.AllowDBNull = False
            Me.Columns.Add(Me.m_dcNumber)

            Me.m_dcStoreID = New System.Data.DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcStoreID)

            Me.m_dcID = New System.Data.DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)

            Me.m_dcName = New System.Data.DataColumn("Name", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcName.AllowDBNull = False
            Me.Columns.Add(Me.m_dcName)

            Me.m_dcPercentOfSale = New System.Data.DataColumn("PercentOfSale", GetType(System.Single), Nothing, System.Data.MappingType.Element)
            Me.m_dcPercentOfSale.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPercentOfSale)

            Me.m_dcPercentOfProfit = New System.Data.DataColumn("PercentOfProfit", GetType(System.Single), Nothing, System.Data.MappingType.Element)
            Me.m_dcPercentOfProfit.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPercentOfProfit)

            Me.m_dcFixedRate = New System.Data.DataColumn("FixedRate", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcFixedRate.AllowDBNull = False
            Me.Columns.Add(Me.m_dcFixedRate)

            Me.m_dcEmailAddress = New System.Data.DataColumn("EmailAddress", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcEmailAddress.AllowDBNull = False
            Me.Columns.Add(Me.m_dcEmailAddress)

            Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)

            Me.m_dcTelephone = New System.Data.DataColumn("Telephone", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTelephone.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTelephone)

        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always holds. The row is detached
        ''' until it is added with AddSalesRepRow.
        ''' </summary>
        Public Function NewSalesRepRow() As clsDrSalesRep
            Return CType(Me.NewRow, clsDrSalesRep)
        End Function

        ''' <summary>
        ''' Makes every row the table creates, whether by NewRow, ImportRow or loading, a
        ''' clsDrSalesRep.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrSalesRep(builder)
        End Function

        ''' <summary>
        ''' DataTable uses this type when it builds row arrays, for example in Select, which lets
        ''' callers cast those arrays to clsDrSalesRep().
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrSalesRep)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' SalesRepRowChangedEvent is the backing field of the event. It is Nothing when no
            ' handler is attached, and then no event args object is created.
            If (Not (Me.SalesRepRowChangedEvent) Is Nothing) Then
                RaiseEvent SalesRepRowChanged(Me, _
                            New clsDtSalesRepRowChangeEventArgs(CType(e.Row, clsDrSalesRep), e.Action))
            End If

        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            ' The base call comes first so ordinary RowChanging handlers run before the typed
            ' event. An exception thrown by either handler cancels the change.
            MyBase.OnRowChanging(e)
            If (Not (Me.SalesRepRowChangingEvent) Is Nothing) Then
                RaiseEvent SalesRepRowChanging(Me, _
                            New clsDtSalesRepRowChangeEventArgs(CType(e.Row, clsDrSalesRep), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            ' By the time this runs, the row is in Deleted state. Reading its columns then fails
            ' unless the original version is requested.
            MyBase.OnRowDeleted(e)
            If (Not (Me.SalesRepRowDeletedEvent) Is Nothing) Then
                RaiseEvent SalesRepRowDeleted(Me, _
                            New clsDtSalesRepRowChangeEventArgs(CType(e.Row, clsDrSalesRep), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SalesRepRowDeletingEvent) Is Nothing) Then
                RaiseEvent SalesRepRowDeleting(Me, _
                            New clsDtSalesRepRowChangeEventArgs(CType(e.Row, clsDrSalesRep), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table entirely rather than marking it deleted, so
        ''' no deletion is recorded for a later update.
        ''' </summary>
        Public Sub RemoveSalesRepRow(ByVal row As clsDrSalesRep)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub SalesRepRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtSalesRepRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed SalesRep row. Each property reads or writes its column through the owning table's
    ''' cached DataColumn.
    ''' </summary>
    Friend Class clsDrSalesRep

        Inherits System.Data.DataRow

        ''' <summary>
        ''' Cached once at construction, so every property depends on the row having been built by a
        ''' clsDtSalesRep.
        ''' </summary>
        Private m_dtSalesRep As clsDtSalesRep

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table, so Me.Table is the creating
            ' clsDtSalesRep here.
            Me.m_dtSalesRep = CType(Me.Table, clsDtSalesRep)
        End Sub

        Public Property HQID() As Integer
            Get
                ' A DBNull stored in this non-nullable column would make this CType throw
                ' InvalidCastException. The same applies to the other non-nullable getters.
                Return CType(Me(Me.m_dtSalesRep.HQIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSalesRep.HQIDColumn) = Value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtSalesRep.LastUpdatedColumn), Date)
            End Get
            Set(ByVal Value As Date)
                Me(Me.m_dtSalesRep.LastUpdatedColumn) = Value
            End Set
        End Property

        Public Property Number() As String
            Get
                Return CType(Me(Me.m_dtSalesRep.NumberColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSalesRep.NumberColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtSalesRep.StoreIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSalesRep.StoreIDColumn) = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtSalesRep.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtSalesRep.IDColumn) = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CType(Me(Me.m_dtSalesRep.NameColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSalesRep.NameColumn) = Value
            End Set
        End Property

        Public Property PercentOfSale() As Single
            Get
                Return CType(Me(Me.m_dtSalesRep.PercentOfSaleColumn), Single)
            End Get
            Set(ByVal Value As Single)
                Me(Me.m_dtSalesRep.PercentOfSaleColumn) = Value
            End Set
        End Property

        Public Property PercentOfProfit() As Single
            Get
                Return CType(Me(Me.m_dtSalesRep.PercentOfProfitColumn), Single)
            End Get
            Set(ByVal Value As Single)
                Me(Me.m_dtSalesRep.PercentOfProfitColumn) = Value
            End Set
        End Property

        Public Property FixedRate() As Decimal
            Get
                Return CType(Me(Me.m_dtSalesRep.FixedRateColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtSalesRep.FixedRateColumn) = Value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return CType(Me(Me.m_dtSalesRep.EmailAddressColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSalesRep.EmailAddressColumn) = Value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    ' DBTimeStamp may hold DBNull. Casting DBNull to Byte() throws
                    ' InvalidCastException, which is turned into StrongTypingException below.
                    ' Callers should check IsDBTimeStampNull first.
                    Return CType(Me(Me.m_dtSalesRep.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                ' Assigning Nothing stores DBNull, which this column permits.
                Me(Me.m_dtSalesRep.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            ' Use this before reading DBTimeStamp, because that getter throws on null.
            Return Me.IsNull(Me.m_dtSalesRep.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtSalesRep.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property Telephone() As String
            Get
                Return CType(Me(Me.m_dtSalesRep.TelephoneColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtSalesRep.TelephoneColumn) = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction, for example Add, Change or Delete, for the four
    ''' SalesRep row events.
    ''' </summary>
    Friend Class clsDtSalesRepRowChangeEventArgs
        Inherits System.EventArgs

        Private eventRow As clsDrSalesRep
        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrSalesRep, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrSalesRep
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class

End Class
