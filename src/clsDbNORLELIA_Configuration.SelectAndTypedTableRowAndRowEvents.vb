' Holds an in-memory typed table of twelve configuration columns, its typed row, the typed
' row-change event arguments and a shared filter helper. The table creates its columns in
' InitClass for a new instance, or rebinds its cached column fields by name in InitVars after
' cloning or deserialization; the typed row reads and writes every value through those cached
' columns. Row-change overrides wrap each base notification into the typed event arguments.
' LookupDataTableFromTable turns SqlParameters into a DataTable.Select expression joined with AND,
' and copies the matching rows into a fresh table of the same type.
Partial Friend NotInheritable Class clsDbNORLELIA_Configuration

	''' <summary>
	''' This is a typed table with twelve non-null columns. Column names and order are set in
	''' InitClass, and InitVars and AddNORLELIA_ConfigurationRow depend on both.
	''' </summary>
	Friend Class clsDtNORLELIA_Configuration
		Inherits Global.System.Data.TypedTableBase(Of clsDrNORLELIA_Configuration)

		''' <summary>
		''' These cached columns are Nothing until InitClass or InitVars runs, and every
		''' clsDrNORLELIA_Configuration property reads them, so any code path that builds a table
		''' must end with one of the two.
		''' </summary>
		Private m_dcRegisterID As Global.System.Data.DataColumn
        Private m_dcMOTS As Global.System.Data.DataColumn
        Private m_dcPCR As Global.System.Data.DataColumn
        Private m_dcAVS As Global.System.Data.DataColumn
        Private m_dcCV2 As Global.System.Data.DataColumn
        Private m_dcTouchScreen As Global.System.Data.DataColumn
        Private m_dcAPR As Global.System.Data.DataColumn
        Private m_dcMCR As Global.System.Data.DataColumn
        Private m_dcCCSCNP As Global.System.Data.DataColumn
        Private m_dcPrinter1 As Global.System.Data.DataColumn
        Private m_dcPrinter2 As Global.System.Data.DataColumn
        Private m_dcEComm As Global.System.Data.DataColumn

        ''' <summary>
        ''' BeginInit and EndInit bracket column creation, so the table is not treated as fully
        ''' initialized while InitClass is still adding columns.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "NORLELIA_Configuration"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings but creates no columns and calls neither InitClass nor
        ''' InitVars. The column fields stay Nothing here. The table passed in must belong to a
        ''' DataSet, because its DataSet's settings are read. CaseSensitive, Locale and Namespace
        ''' are copied only when they differ from that DataSet's, so otherwise this table keeps its
        ''' own defaults.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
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
        ''' The base constructor restores the columns from the serialized data, and InitVars then
        ''' points the cached fields at those restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        Public ReadOnly Property RegisterIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcRegisterID
            End Get
        End Property
        Public ReadOnly Property MOTSColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcMOTS
            End Get
        End Property
        Public ReadOnly Property PCRColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcPCR
            End Get
        End Property
        Public ReadOnly Property AVSColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcAVS
            End Get
        End Property
        Public ReadOnly Property CV2Column() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcCV2
            End Get
        End Property
        Public ReadOnly Property TouchScreenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcTouchScreen
            End Get
        End Property
        Public ReadOnly Property APRColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcAPR
            End Get
        End Property
        Public ReadOnly Property MCRColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcMCR
            End Get
        End Property
        Public ReadOnly Property CCSCNPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcCCSCNP
            End Get
        End Property
        Public ReadOnly Property Printer1Column() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcPrinter1
            End Get
        End Property
        Public ReadOnly Property Printer2Column() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcPrinter2
            End Get
        End Property
        Public ReadOnly Property ECommColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcEComm
            End Get
        End Property


        ''' <summary>
        ''' Returns Rows.Count, which also counts rows that are marked Deleted but not yet removed
        ''' by AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the base row to the typed row. The cast holds because NewRowFromBuilder makes
        ''' every row of this table a clsDrNORLELIA_Configuration. An index outside 0 to Count - 1
        ''' fails in Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrNORLELIA_Configuration
            Get
                Return CType(Me.Rows(index), clsDrNORLELIA_Configuration)
            End Get
        End Property

        ''' <summary>
        ''' The four typed events are raised from the OnRow* overrides below, after the base class
        ''' has raised its own untyped event.
        ''' </summary>
        Public Event NORLELIA_ConfigurationRowChanging As NORLELIA_ConfigurationRowChangeEventHandler

        Public Event NORLELIA_ConfigurationRowChanged As NORLELIA_ConfigurationRowChangeEventHandler

        Public Event NORLELIA_ConfigurationRowDeleting As NORLELIA_ConfigurationRowChangeEventHandler

        Public Event NORLELIA_ConfigurationRowDeleted As NORLELIA_ConfigurationRowChangeEventHandler

        ''' <summary>
        ''' The row must have been created by this table, for example through
        ''' NewNORLELIA_ConfigurationRow. DataRowCollection.Add rejects a row that belongs to
        ''' another table or is already added.
        ''' </summary>
        Public Overloads Sub AddNORLELIA_ConfigurationRow(ByVal row As clsDrNORLELIA_Configuration)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The array positions follow the column order from InitClass. RegisterID fills index 0,
        ''' MOTS index 1, and so on up to EComm at index 11. Because every argument is a value type,
        ''' every non-null column receives a value before Rows.Add runs.
        ''' </summary>
        Public Overloads Function AddNORLELIA_ConfigurationRow(ByVal RegisterID As Integer, ByVal MOTS As Short, ByVal PCR As Short, ByVal AVS As Short, ByVal CV2 As Short, ByVal TouchScreen As Short, ByVal APR As Short, ByVal MCR As Short, ByVal CCSCNP As Short, ByVal Printer1 As Short, ByVal Printer2 As Short, ByVal EComm As Short) As clsDrNORLELIA_Configuration
            Dim rowNORLELIA_ConfigurationRow As clsDrNORLELIA_Configuration = CType(Me.NewRow, clsDrNORLELIA_Configuration)
            Dim columnValuesArray() As Object = New Object() {RegisterID, MOTS, PCR, AVS, CV2, TouchScreen, APR, MCR, CCSCNP, Printer1, Printer2, EComm}
            rowNORLELIA_ConfigurationRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowNORLELIA_ConfigurationRow)
            Return rowNORLELIA_ConfigurationRow
        End Function

        ''' <summary>
        ''' The base Clone obtains its new instance from CreateInstance and copies the schema.
        ''' InitVars then rebinds the clone's cached fields by name to the columns the clone holds,
        ''' so the clone's typed rows read the clone's columns.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtNORLELIA_Configuration = CType(MyBase.Clone, clsDtNORLELIA_Configuration)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Used by the base class whenever it needs an empty table of the same shape, as in Clone,
        ''' so the copy is again a clsDtNORLELIA_Configuration and not a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtNORLELIA_Configuration()
        End Function

        ''' <summary>
        ''' Looks each column up by name. A name that is absent from Columns leaves its field
        ''' Nothing, and the matching row property then fails on first use.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcRegisterID = MyBase.Columns("RegisterID")
            Me.m_dcMOTS = MyBase.Columns("MOTS")
            Me.m_dcPCR = MyBase.Columns("PCR")
            Me.m_dcAVS = MyBase.Columns("AVS")
            Me.m_dcCV2 = MyBase.Columns("CV2")
            Me.m_dcTouchScreen = MyBase.Columns("TouchScreen")
            Me.m_dcAPR = MyBase.Columns("APR")
            Me.m_dcMCR = MyBase.Columns("MCR")
            Me.m_dcCCSCNP = MyBase.Columns("CCSCNP")
            Me.m_dcPrinter1 = MyBase.Columns("Printer1")
            Me.m_dcPrinter2 = MyBase.Columns("Printer2")
            Me.m_dcEComm = MyBase.Columns("EComm")
        End Sub

        Private Sub InitClass()
            ' Columns are added in a fixed sequence, and each Add assigns the next ordinal. That
            ' ordinal is what the ItemArray in AddNORLELIA_ConfigurationRow relies on.
            Me.m_dcRegisterID = New Global.System.Data.DataColumn("RegisterID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            ' Every column disallows DBNull. A row from NewNORLELIA_ConfigurationRow must have all
            ' twelve fields set before it is added, or adding it fails.
            Me.m_dcRegisterID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRegisterID)
            Me.m_dcMOTS = New Global.System.Data.DataColumn("MOTS", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcMOTS.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMOTS)
            Me.m_dcPCR = New Global.System.Data.DataColumn("PCR", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPCR.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPCR)
            Me.m_dcAVS = New Global.System.Data.DataColumn("AVS", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAVS.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAVS)
            Me.m_dcCV2 = New Global.System.Data.DataColumn("CV2", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCV2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCV2)
            Me.m_dcTouchScreen = New Global.System.Data.DataColumn("TouchScreen", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTouchScreen.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTouchScreen)
            Me.m_dcAPR = New Global.System.Data.DataColumn("APR", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcAPR.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAPR)
            Me.m_dcMCR = New Global.System.Data.DataColumn("MCR", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcMCR.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMCR)
            Me.m_dcCCSCNP = New Global.System.Data.DataColumn("CCSCNP", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCCSCNP.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCCSCNP)
            Me.m_dcPrinter1 = New Global.System.Data.DataColumn("Printer1", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPrinter1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPrinter1)
            Me.m_dcPrinter2 = New Global.System.Data.DataColumn("Printer2", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPrinter2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPrinter2)
            Me.m_dcEComm = New Global.System.Data.DataColumn("EComm", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcEComm.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEComm)
        End Sub

        ''' <summary>
        ''' Returns a detached row that is not yet in Rows. Reading any of its typed properties
        ''' before setting it fails, because an unset non-null column still holds DBNull, which
        ''' CType cannot turn into Integer or Short.
        ''' </summary>
        Public Function NewNORLELIA_ConfigurationRow() As clsDrNORLELIA_Configuration
            Return CType(Me.NewRow, clsDrNORLELIA_Configuration)
        End Function

        ''' <summary>
        ''' The base NewRow and row loading call this factory, so every row this table creates is a
        ''' clsDrNORLELIA_Configuration. This makes the casts in Item and
        ''' NewNORLELIA_ConfigurationRow hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrNORLELIA_Configuration(builder)
        End Function

        ''' <summary>
        ''' DataTable.Select builds its result array with this element type, which lets
        ''' LookupDataTableFromTable cast the returned array to clsDrNORLELIA_Configuration().
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrNORLELIA_Configuration)
        End Function

        ''' <summary>
        ''' The base handler runs first. The typed event is then raised only when its hidden backing
        ''' delegate has subscribers, which avoids allocating event arguments when nobody listens.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.NORLELIA_ConfigurationRowChangedEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ConfigurationRowChanged(Me, New clsDtNORLELIA_ConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_Configuration), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Runs before the change is committed. A handler of the typed Changing event can throw to
        ''' stop the change, like a handler of the base RowChanging event.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.NORLELIA_ConfigurationRowChangingEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ConfigurationRowChanging(Me, New clsDtNORLELIA_ConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_Configuration), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after the row is marked Deleted. Reading a column of e.Row at this point can
        ''' fail, because a deleted row has no current values.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.NORLELIA_ConfigurationRowDeletedEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ConfigurationRowDeleted(Me, New clsDtNORLELIA_ConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_Configuration), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the row is marked Deleted, while its current values are still readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.NORLELIA_ConfigurationRowDeletingEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ConfigurationRowDeleting(Me, New clsDtNORLELIA_ConfigurationRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_Configuration), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' DataRowCollection.Remove deletes the row and accepts that change at once. The row leaves
        ''' the table completely and is not kept as a Deleted row for later change tracking.
        ''' </summary>
        Public Sub RemoveNORLELIA_ConfigurationRow(ByVal row As clsDrNORLELIA_Configuration)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Handlers receive the typed row and the DataRowAction, for example Add, Change or Delete.
        ''' </summary>
        Public Delegate Sub NORLELIA_ConfigurationRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtNORLELIA_ConfigurationRowChangeEventArgs)
    End Class

    Friend Class clsDrNORLELIA_Configuration
		Inherits Global.System.Data.DataRow

		''' <summary>
		''' Cached once in the constructor, so each property accessor reaches its column through the
		''' typed table without casting Me.Table again.
		''' </summary>
		Private m_dtNORLELIA_Configuration As clsDtNORLELIA_Configuration

		''' <summary>
		''' Only reached through NewRowFromBuilder, so Me.Table is always a
		''' clsDtNORLELIA_Configuration here and the cast succeeds.
		''' </summary>
		Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtNORLELIA_Configuration = CType(Me.Table, clsDtNORLELIA_Configuration)
		End Sub

        ''' <summary>
        ''' Every typed property follows this pattern. The getter indexes by the cached DataColumn
        ''' and casts with CType. The setter assigns through the same column, which raises the
        ''' table's Changing and Changed events when the row is already attached.
        ''' </summary>
        Public Property RegisterID() As Integer
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.RegisterIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_Configuration.RegisterIDColumn) = value
            End Set
        End Property
        Public Property MOTS() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.MOTSColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.MOTSColumn) = value
            End Set
        End Property
        Public Property PCR() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.PCRColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.PCRColumn) = value
            End Set
        End Property
        Public Property AVS() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.AVSColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.AVSColumn) = value
            End Set
        End Property
        Public Property CV2() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.CV2Column), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.CV2Column) = value
            End Set
        End Property
        Public Property TouchScreen() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.TouchScreenColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.TouchScreenColumn) = value
            End Set
        End Property
        Public Property APR() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.APRColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.APRColumn) = value
            End Set
        End Property
        Public Property MCR() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.MCRColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.MCRColumn) = value
            End Set
        End Property
        Public Property CCSCNP() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.CCSCNPColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.CCSCNPColumn) = value
            End Set
        End Property
        Public Property Printer1() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.Printer1Column), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.Printer1Column) = value
            End Set
        End Property
        Public Property Printer2() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.Printer2Column), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.Printer2Column) = value
            End Set
        End Property
        Public Property EComm() As Short
            Get
                Return CType(Me(Me.m_dtNORLELIA_Configuration.ECommColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtNORLELIA_Configuration.ECommColumn) = value
            End Set
        End Property
    End Class

	''' <summary>
	''' Immutable carrier that pairs the typed row with the DataRowAction for the four typed events.
	''' Both values are fixed at construction.
	''' </summary>
	Friend Class clsDtNORLELIA_ConfigurationRowChangeEventArgs
		Inherits Global.System.EventArgs

		Private eventRow As clsDrNORLELIA_Configuration

		Private eventAction As Global.System.Data.DataRowAction

		''' <summary>
		''' Built by the OnRow* overrides from the base DataRowChangeEventArgs, with the row already
		''' cast to the typed row.
		''' </summary>
		Public Sub New(ByVal row As clsDrNORLELIA_Configuration, ByVal action As Global.System.Data.DataRowAction)
			MyBase.New()
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDrNORLELIA_Configuration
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

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtNORLELIA_Configuration, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_Configuration

        'Build filter string for the Select method...
        Dim aslFilterParts As New Generic.List(Of String)
        Dim aspParam As SqlClient.SqlParameter

        ' Everything up to the row copy is inside Try, so the '@' check and the unsupported-type
        ' error below are also wrapped by the final Catch.
        Try

            'Create the output table...
            LookupDataTableFromTable = New clsDtNORLELIA_Configuration


            ' Parameters are checked in order, and the first bad one stops the whole lookup. A
            ' Value of Nothing matches no branch and ends in the outer Catch.
            For Each aspParam In aspParams
                If aspParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If TypeOf aspParam.Value Is String Then
                    ' Apostrophes are doubled so the value stays a single quoted literal. For
                    ' example, O'Brien becomes 'O''Brien' in the filter.
                    aslFilterParts.Add(aspParam.ParameterName.Substring(1) & " = '" & CType(aspParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf aspParam.Value Is Boolean Then
                    ' Boolean is tested before IsNumeric, which also accepts Boolean values. The
                    ' value is written as the quoted text True or False.
                    aslFilterParts.Add(aspParam.ParameterName.Substring(1) & " = '" & CStr(CBool(aspParam.Value)) & "'")
                ElseIf TypeOf aspParam.Value Is Date Then
                    ' Dates go between # signs and are formatted with invariant-culture patterns,
                    ' so the expression parser reads them the same way whatever the current thread
                    ' culture is.
                    aslFilterParts.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, aspParam.ParameterName.Substring(1) & " = #{0}#", aspParam.Value))
                ElseIf IsNumeric(aspParam.Value) Then
                    ' Invariant number formatting keeps the decimal separator a period. For
                    ' example, 1.5 is written as 1.5 and never as 1,5. Strings were handled in an
                    ' earlier branch, so numeric text never reaches this one.
                    aslFilterParts.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, aspParam.ParameterName.Substring(1) & " = {0}", aspParam.Value))

                Else
                    ' Types other than string, Boolean, date and numeric are rejected and named in
                    ' the message, with the field name stripped of its '@'.
                    Throw New ApplicationException("Cannot select by data type '" & aspParam.Value.GetType().ToString & "' on field [" & aspParam.ParameterName.Substring(1) & "]")
                End If

            Next

            'Filter the rows...
            Dim adrDataRows As clsDrNORLELIA_Configuration() = CType(dtTable.Select(String.Join(" AND ", aslFilterParts.ToArray)), clsDrNORLELIA_Configuration())

            'Were any rows found?
            If adrDataRows Is Nothing = False Then
                'Yes - copy them in...
                For Each adrDataRow As clsDrNORLELIA_Configuration In adrDataRows
                    ' ImportRow copies the row's values and row state into the new table and
                    ' leaves dtTable unchanged. Select with only a filter returns current rows, so
                    ' Deleted rows never reach this copy.
                    LookupDataTableFromTable.ImportRow(adrDataRow)
                Next

            End If

        Catch exThreadAbortException As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not wrapped into an
            ' ApplicationException by the general Catch below.
            Throw

        Catch ex As Exception
            ' Wraps every other failure, such as a filter naming a column dtTable lacks or a value
            ' whose type does not fit its column. The original exception is kept as InnerException
            ' and its message is repeated after the prefix.
            Throw New ApplicationException("clsDbNORLELIA_Configuration.LookupDataTableFromTable: Error filtering data in table ""NORLELIA_Configuration"": " & ex.Message, ex)

        End Try

    End Function

End Class
