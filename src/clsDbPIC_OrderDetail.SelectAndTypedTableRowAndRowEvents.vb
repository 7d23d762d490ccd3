' Filters rows of the PIC_OrderDetail table in memory and defines a strongly typed DataTable,
' DataRow and row-change event-args type for that table. The two lookup methods turn SqlParameter
' name/value pairs into a DataTable.Select filter expression, with clauses joined by AND. One
' returns the first matching row and the other copies every match into a new typed table. The
' typed table creates its ten non-nullable columns in InitClass and caches them in fields that the
' typed row's properties read through. InitVars re-binds those fields after cloning or
' deserialization, and the overridden row-event hooks re-raise each DataTable row event with typed
' event args.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPIC_OrderDetail
#Region " Lookup methods "

	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtPIC_OrderDetail, ByVal ParamArray aspParams() As SqlParameter) As clsDrPIC_OrderDetail
		Try
			Dim lstsFilter As New List(Of String)
			For Each sp As SqlParameter In aspParams
				' Substring(1) below always drops the first character, so a name without '@' would
				' lose a real letter of the column name.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					' Embedded quotes are doubled so the value stays a single literal. For
					' example, O'Neil becomes 'O''Neil'.
					lstsFilter.Add(sp.ParameterName.Substring(1) & " = '" & CStr(sp.Value).Replace("'", "''") & "'")
				ElseIf TypeOf sp.Value Is Boolean Then
					' Concatenating a Boolean gives "True" or "False", so the clause is compared
					' as a quoted literal, such as Flag = 'True'.
					lstsFilter.Add(sp.ParameterName.Substring(1) & " = '" & CBool(sp.Value) & "'")
				ElseIf TypeOf sp.Value Is Date Then
					' The date is wrapped in # and formatted with the invariant culture, so the
					' text Select parses does not depend on the current thread culture.
					lstsFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
				ElseIf IsNumeric(sp.Value) Then
					' Strings were handled above, so this branch only sees non-string numeric
					' values. The invariant NumberFormat keeps '.' as the decimal separator, so
					' 1.5 stays "1.5" under a culture that uses a comma.
					lstsFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sp.ParameterName.Substring(1) & " = {0}", sp.Value))
				Else
					' Unsupported types, such as DBNull, end here and abort the whole lookup.
					Throw New ApplicationException(String.Concat("Cannot select by data type '", sp.Value.GetType.ToString(), "' on field [", sp.ParameterName.Substring(1), "]"))
				End If
			Next

			' The cast relies on Select building its result array with the row type reported by
			' GetRowType, which is clsDrPIC_OrderDetail.
			Dim drs() As clsDrPIC_OrderDetail = DirectCast(dtTable.Select(String.Join(" AND ", lstsFilter.ToArray)), clsDrPIC_OrderDetail())
			If (drs Is Nothing) OrElse (drs.Length = 0) Then Return Nothing

			Return DirectCast(drs(0), clsDrPIC_OrderDetail)

		Catch thex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged. Every other failure is wrapped with the method
			' name, including the ApplicationExceptions thrown inside the loop, so those end up
			' wrapped twice.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.LookupDataRowFromTable: Error filtering data in table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds the same filter as LookupDataRowFromTable but returns all matches as copies in a new
	''' typed table. When nothing matches, it returns an empty table, never Nothing.
	''' </summary>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtPIC_OrderDetail, ByVal ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderDetail
		Try
			' The new instance builds its own columns in its constructor, which gives ImportRow a
			' matching schema to copy into.
			Dim dt As New clsDtPIC_OrderDetail
			Dim lstsFilter As New List(Of String)
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					lstsFilter.Add(sp.ParameterName.Substring(1) & " = '" & CStr(sp.Value).Replace("'", "''") & "'")
				ElseIf TypeOf sp.Value Is Boolean Then
					lstsFilter.Add(sp.ParameterName.Substring(1) & " = '" & CBool(sp.Value) & "'")
				ElseIf TypeOf sp.Value Is Date Then
					lstsFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
				ElseIf IsNumeric(sp.Value) Then
					lstsFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sp.ParameterName.Substring(1) & " = {0}", sp.Value))
				Else
					Throw New ApplicationException(String.Concat("Cannot select by data type '", sp.Value.GetType.ToString(), "' on field [", sp.ParameterName.Substring(1), "]"))
				End If
			Next

			Dim drs() As clsDrPIC_OrderDetail = DirectCast(dtTable.Select(String.Join(" AND ", lstsFilter.ToArray)), clsDrPIC_OrderDetail())

			If drs Is Nothing = False Then
				For Each dr As clsDrPIC_OrderDetail In drs
					' ImportRow copies the row's values and row state into dt. The rows stay in
					' dtTable, and edits to the returned rows do not change the source table.
					dt.ImportRow(dr)
				Next
			End If

			Return dt

		Catch thex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.LookupDataTableFromTable: Error filtering data in table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try
	End Function

#End Region

	''' <summary>
	''' Typed table for PIC_OrderDetail. The column fields must be set, either by InitClass or by
	''' InitVars, before any typed row property is used.
	''' </summary>
	Friend Class clsDtPIC_OrderDetail
        Inherits System.Data.TypedTableBase(Of clsDrPIC_OrderDetail)

		Private m_dcID As DataColumn
		Private m_dcOrderID As DataColumn
		Private m_dcItemID As DataColumn
		Private m_dcDateOut As DataColumn
		Private m_dcUserID As DataColumn
		Private m_dcSerialID As DataColumn
		Private m_dcSerialNumber1 As DataColumn
		Private m_dcSerialNumber2 As DataColumn
		Private m_dcSerialNumber3 As DataColumn
		Private m_dcStatus As DataColumn

		''' <summary>
		''' BeginInit and EndInit bracket the column creation in InitClass.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = "PIC_OrderDetail"
			Me.BeginInit()
			InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Copies the table-level settings of another table, taking case sensitivity, locale and
		''' namespace only where they differ from that table's DataSet. The source table must belong
		''' to a DataSet because its DataSet is read. This constructor creates no columns, so the
		''' column fields stay Nothing until InitVars runs.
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
		''' The base constructor restores the columns from the serialized data, and InitVars then
		''' points the column fields at them by name.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			InitVars()
		End Sub

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return m_dcID
			End Get
		End Property

		Public ReadOnly Property OrderIDColumn() As DataColumn
			Get
				Return m_dcOrderID
			End Get
		End Property

		Public ReadOnly Property ItemIDColumn() As DataColumn
			Get
				Return m_dcItemID
			End Get
		End Property

		Public ReadOnly Property DateOutColumn() As DataColumn
			Get
				Return m_dcDateOut
			End Get
		End Property

		Public ReadOnly Property UserIDColumn() As DataColumn
			Get
				Return m_dcUserID
			End Get
		End Property

		Public ReadOnly Property SerialIDColumn() As DataColumn
			Get
				Return m_dcSerialID
			End Get
		End Property

		Public ReadOnly Property SerialNumber1Column() As DataColumn
			Get
				Return m_dcSerialNumber1
			End Get
		End Property

		Public ReadOnly Property SerialNumber2Column() As DataColumn
			Get
				Return m_dcSerialNumber2
			End Get
		End Property

		Public ReadOnly Property SerialNumber3Column() As DataColumn
			Get
				Return m_dcSerialNumber3
			End Get
		End Property

		Public ReadOnly Property StatusColumn() As DataColumn
			Get
				Return m_dcStatus
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

		''' <summary>
		''' Casts the raw row to the typed row. The index follows Rows, so an out-of-range index
		''' throws there.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrPIC_OrderDetail
			Get
				Return CType(Me.Rows(index), clsDrPIC_OrderDetail)
			End Get
		End Property

		Public Event PIC_OrderDetailRowChanging As PIC_OrderDetailRowChangeEventHandler

		Public Event PIC_OrderDetailRowChanged As PIC_OrderDetailRowChangeEventHandler

		Public Event PIC_OrderDetailRowDeleting As PIC_OrderDetailRowChangeEventHandler

		Public Event PIC_OrderDetailRowDeleted As PIC_OrderDetailRowChangeEventHandler

		Public Overloads Sub AddPIC_OrderDetailRow(ByVal row As clsDrPIC_OrderDetail)
			Me.Rows.Add(row)
		End Sub

		''' <summary>
		''' Values are assigned through ItemArray, which matches by position to the order InitClass
		''' adds the columns, so the argument order must stay aligned with it.
		''' </summary>
		Public Overloads Function AddPIC_OrderDetailRow(ByVal ID As Integer, ByVal OrderID As Integer, ByVal ItemID As Integer, ByVal DateOut As Date, ByVal UserID As Integer, ByVal SerialID As Integer, ByVal SerialNumber1 As String, ByVal SerialNumber2 As String, ByVal SerialNumber3 As String, ByVal Status As Short) As clsDrPIC_OrderDetail
			Dim rowPIC_OrderDetailRow As clsDrPIC_OrderDetail = CType(Me.NewRow, clsDrPIC_OrderDetail)
			Dim columnValuesArray() As Object = New Object() {ID, OrderID, ItemID, DateOut, UserID, SerialID, SerialNumber1, SerialNumber2, SerialNumber3, Status}
			rowPIC_OrderDetailRow.ItemArray = columnValuesArray
			Me.Rows.Add(rowPIC_OrderDetailRow)
			Return rowPIC_OrderDetailRow
		End Function

		''' <summary>
		''' After the base clone, InitVars re-reads the column fields from the clone's own column
		''' collection. This makes the clone's typed row properties address its own columns rather
		''' than the source table's.
		''' </summary>
		Public Overrides Function Clone() As DataTable
			Dim cln As clsDtPIC_OrderDetail = CType(MyBase.Clone, clsDtPIC_OrderDetail)
			cln.InitVars()
			Return cln
		End Function

		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDtPIC_OrderDetail
		End Function

		''' <summary>
		''' Columns(name) returns Nothing for an unknown name, so renaming a column in InitClass
		''' without changing it here leaves that field Nothing.
		''' </summary>
		Friend Sub InitVars()
			Me.m_dcID = MyBase.Columns("ID")
			Me.m_dcOrderID = MyBase.Columns("OrderID")
			Me.m_dcItemID = MyBase.Columns("ItemID")
			Me.m_dcDateOut = MyBase.Columns("DateOut")
			Me.m_dcUserID = MyBase.Columns("UserID")
			Me.m_dcSerialID = MyBase.Columns("SerialID")
			Me.m_dcSerialNumber1 = MyBase.Columns("SerialNumber1")
			Me.m_dcSerialNumber2 = MyBase.Columns("SerialNumber2")
			Me.m_dcSerialNumber3 = MyBase.Columns("SerialNumber3")
			Me.m_dcStatus = MyBase.Columns("Status")
		End Sub

		''' <summary>
		''' Every column has AllowDBNull set to False. A row added while any of the ten values is
		''' still DBNull is rejected with NoNullAllowedException, so all values must be set before
		''' Rows.Add.
		''' </summary>
		Private Sub InitClass()
			Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcID)
			Me.m_dcOrderID = New DataColumn("OrderID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcOrderID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcOrderID)
			Me.m_dcItemID = New DataColumn("ItemID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcItemID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcItemID)
			Me.m_dcDateOut = New DataColumn("DateOut", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcDateOut.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcDateOut)
			Me.m_dcUserID = New DataColumn("UserID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcUserID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcUserID)
			Me.m_dcSerialID = New DataColumn("SerialID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcSerialID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcSerialID)
			Me.m_dcSerialNumber1 = New DataColumn("SerialNumber1", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcSerialNumber1.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcSerialNumber1)
			Me.m_dcSerialNumber2 = New DataColumn("SerialNumber2", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcSerialNumber2.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcSerialNumber2)
			Me.m_dcSerialNumber3 = New DataColumn("SerialNumber3", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcSerialNumber3.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcSerialNumber3)
			Me.m_dcStatus = New DataColumn("Status", GetType(Short), Nothing, System.Data.MappingType.Element)
			Me.m_dcStatus.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcStatus)
		End Sub

		Public Function NewPIC_OrderDetailRow() As clsDrPIC_OrderDetail
			Return CType(Me.NewRow, clsDrPIC_OrderDetail)
		End Function

		''' <summary>
		''' This override is what makes NewRow, and rows created by Select and ImportRow, produce
		''' clsDrPIC_OrderDetail instances.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			Return New clsDrPIC_OrderDetail(builder)
		End Function

		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrPIC_OrderDetail)
		End Function

		''' <summary>
		''' The base call raises the untyped event first, so handlers of the typed event run after
		''' the plain DataTable handlers. The same order holds in the three hooks below.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent PIC_OrderDetailRowChanged(Me, New clsDtPIC_OrderDetailRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderDetail), e.Action))
		End Sub

		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent PIC_OrderDetailRowChanging(Me, New clsDtPIC_OrderDetailRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderDetail), e.Action))
		End Sub

		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent PIC_OrderDetailRowDeleted(Me, New clsDtPIC_OrderDetailRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderDetail), e.Action))
		End Sub

		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent PIC_OrderDetailRowDeleting(Me, New clsDtPIC_OrderDetailRowChangeEventArgs(CType(e.Row, clsDrPIC_OrderDetail), e.Action))
		End Sub

		Public Sub RemovePIC_OrderDetailRow(ByVal row As clsDrPIC_OrderDetail)
			Me.Rows.Remove(row)
		End Sub

		''' <summary>
		''' Shared signature for the four typed row events declared above.
		''' </summary>
		Public Delegate Sub PIC_OrderDetailRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPIC_OrderDetailRowChangeEventArgs)

	End Class


	''' <summary>
	''' Typed row whose properties read and write cells through the column fields of its owning
	''' clsDtPIC_OrderDetail.
	''' </summary>
	Friend class clsDrPIC_OrderDetail
		Inherits DataRow

		Private m_dtPIC_OrderDetail As clsDtPIC_OrderDetail

		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			' The owning table is cached once at construction. This works only when the row is
			' created by a clsDtPIC_OrderDetail, through NewRowFromBuilder.
			Me.m_dtPIC_OrderDetail = CType(Me.Table, clsDtPIC_OrderDetail)
		End Sub

		Public Property ID() As Integer
			Get
				' A fresh row from NewRow holds DBNull until it is assigned, and CType throws on
				' DBNull. Reading any property of an unfilled new row therefore fails, and the
				' same applies to every getter below.
				Return CType(Me(Me.m_dtPIC_OrderDetail.IDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.IDColumn) = value
			End Set
		End Property

		Public Property OrderID() As Integer
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.OrderIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.OrderIDColumn) = value
			End Set
		End Property

		Public Property ItemID() As Integer
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.ItemIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.ItemIDColumn) = value
			End Set
		End Property

		Public Property DateOut() As Date
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.DateOutColumn), Date)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.DateOutColumn) = value
			End Set
		End Property

		Public Property UserID() As Integer
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.UserIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.UserIDColumn) = value
			End Set
		End Property

		Public Property SerialID() As Integer
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.SerialIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.SerialIDColumn) = value
			End Set
		End Property

		Public Property SerialNumber1() As String
			Get
				' CType to String also throws on DBNull rather than returning Nothing, so the same
				' read-before-assign rule applies to the string columns.
				Return CType(Me(Me.m_dtPIC_OrderDetail.SerialNumber1Column), String)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.SerialNumber1Column) = value
			End Set
		End Property

		Public Property SerialNumber2() As String
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.SerialNumber2Column), String)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.SerialNumber2Column) = value
			End Set
		End Property

		Public Property SerialNumber3() As String
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.SerialNumber3Column), String)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.SerialNumber3Column) = value
			End Set
		End Property

		Public Property Status() As Short
			Get
				Return CType(Me(Me.m_dtPIC_OrderDetail.StatusColumn), Short)
			End Get
			Set
				Me(Me.m_dtPIC_OrderDetail.StatusColumn) = value
			End Set
		End Property

	End Class

	''' <summary>
	''' Carries the typed row and the DataRowAction from the base DataRowChangeEventArgs to
	''' subscribers of the typed events.
	''' </summary>
	Friend class clsDtPIC_OrderDetailRowChangeEventArgs
		Inherits EventArgs

		Private eventRow As clsDrPIC_OrderDetail
		Private eventAction As DataRowAction

		Public Sub New(ByVal row As clsDrPIC_OrderDetail, ByVal action As DataRowAction)
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDrPIC_OrderDetail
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
