' Defines a strongly typed ADO.NET table for tender totals, with a typed row class and event
' arguments for row changes. clsDtTenderTotals creates thirteen columns in InitClass and caches
' each in a field. When columns come from elsewhere (deserialization or Clone), InitVars rebinds
' those fields by name instead. Every row is built through NewRowFromBuilder as a
' clsDrTenderTotals, which keeps a reference to its table and reads values through the cached
' column fields. The OnRow* overrides run the base DataTable logic first and then re-raise each
' change as a typed event.
Partial Friend NotInheritable Class clsDbTenderTotals

#Region " clsDtTenderTotals "

	''' <summary>
	''' Typed table whose column properties depend on the m_dc* fields, so any path that creates the
	''' table must end with either InitClass or InitVars.
	''' </summary>
	Friend Class clsDtTenderTotals
		Inherits TypedTableBase(Of clsDrTenderTotals)

#Region " New "

		''' <summary>
		''' Column creation runs between BeginInit and EndInit, so the table is in initialization
		''' mode while InitClass adds the columns.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = "TenderTotals"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Copies only table-level settings. CaseSensitive, Locale and Namespace are set only where
		''' they differ from the source's DataSet; otherwise this table keeps its own values. The
		''' source table must belong to a DataSet, or these comparisons throw
		''' NullReferenceException. No columns are added and InitVars is not called, so the column
		''' properties return Nothing until columns exist and InitVars runs.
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
		''' rebinds the cached fields by name so the typed accessors work.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

#End Region

#Region " Columns "

		''' <summary>
		''' Each column property returns the field set by InitClass or InitVars, and returns Nothing
		''' if neither has run.
		''' </summary>
		Public ReadOnly Property StoreIDColumn() As DataColumn
			Get
				Return Me.m_dcStoreID
			End Get
		End Property
		Private m_dcStoreID As DataColumn

		Public ReadOnly Property BatchNumberColumn() As DataColumn
			Get
				Return Me.m_dcBatchNumber
			End Get
		End Property
		Private m_dcBatchNumber As DataColumn

		Public ReadOnly Property TenderIDColumn() As DataColumn
			Get
				Return Me.m_dcTenderID
			End Get
		End Property
		Private m_dcTenderID As DataColumn

		Public ReadOnly Property OpenColumn() As DataColumn
			Get
				Return Me.m_dcOpen
			End Get
		End Property
		Private m_dcOpen As DataColumn

		Public ReadOnly Property ShiftColumn() As DataColumn
			Get
				Return Me.m_dcShift
			End Get
		End Property
		Private m_dcShift As DataColumn

		Public ReadOnly Property CloseColumn() As DataColumn
			Get
				Return Me.m_dcClose
			End Get
		End Property
		Private m_dcClose As DataColumn

		Public ReadOnly Property CountColumn() As DataColumn
			Get
				Return Me.m_dcCount
			End Get
		End Property
		Private m_dcCount As DataColumn

		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property
		Private m_dcDBTimeStamp As DataColumn

		Public ReadOnly Property OpenForeignColumn() As DataColumn
			Get
				Return Me.m_dcOpenForeign
			End Get
		End Property
		Private m_dcOpenForeign As DataColumn

		Public ReadOnly Property CloseForeignColumn() As DataColumn
			Get
				Return Me.m_dcCloseForeign
			End Get
		End Property
		Private m_dcCloseForeign As DataColumn

		Public ReadOnly Property ShiftForeignColumn() As DataColumn
			Get
				Return Me.m_dcShiftForeign
			End Get
		End Property
		Private m_dcShiftForeign As DataColumn

		Public ReadOnly Property ShiftRoundingErrorColumn() As DataColumn
			Get
				Return Me.m_dcShiftRoundingError
			End Get
		End Property
		Private m_dcShiftRoundingError As DataColumn

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property
		Private m_dcID As DataColumn

#End Region

#Region " Count - Item "

		''' <summary>
		''' Counts all rows in the collection, including rows whose state is Deleted.
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

		''' <summary>
		''' Casts the untyped row. An out-of-range index throws from the Rows collection.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrTenderTotals
			Get
				Return CType(Me.Rows(index), clsDrTenderTotals)
			End Get
		End Property

#End Region

#Region " Events "

		''' <summary>
		''' These events are raised only by the OnRow* overrides below, and only when at least one
		''' handler is attached.
		''' </summary>
		Public Event TenderTotalsRowChanging As TenderTotalsRowChangeEventHandler
		Public Event TenderTotalsRowChanged As TenderTotalsRowChangeEventHandler
		Public Event TenderTotalsRowDeleting As TenderTotalsRowChangeEventHandler
		Public Event TenderTotalsRowDeleted As TenderTotalsRowChangeEventHandler

		Public Delegate Sub TenderTotalsRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTenderTotalsRowChangeEventArgs)

#End Region

#Region " AddTenderTotalsRow AddTenderTotalsRowByDetails "

		Public Sub AddTenderTotalsRow(ByVal row As clsDrTenderTotals)
			Me.Rows.Add(row)
		End Sub

		''' <summary>
		''' Builds a 13-slot value array from 12 arguments. Slot 7 is Nothing for DBTimeStamp, so
		''' that column takes its default, which is DBNull since no default is set. The slot order
		''' must match the column order in InitClass; for example, ID goes to slot 12, the
		''' thirteenth column. The row is added at once, so a constraint failure surfaces from
		''' Rows.Add.
		''' </summary>
		Public Function AddTenderTotalsRow(ByVal StoreID As Integer, ByVal BatchNumber As Integer, ByVal TenderID As Integer, ByVal Open As Decimal, ByVal Shift As Decimal, ByVal Close As Decimal, ByVal Count As Integer, ByVal OpenForeign As Decimal, ByVal CloseForeign As Decimal, ByVal ShiftForeign As Decimal, ByVal ShiftRoundingError As Decimal, ByVal ID As Integer) As clsDrTenderTotals
			Dim NewRow As clsDrTenderTotals = CType(Me.NewRow, clsDrTenderTotals)
			Dim ColumnValuesArray() As Object = New Object() {StoreID, BatchNumber, TenderID, Open, Shift, Close, Count, Nothing, OpenForeign, CloseForeign, ShiftForeign, ShiftRoundingError, ID}
			NewRow.ItemArray = ColumnValuesArray
			Me.Rows.Add(NewRow)
			Return NewRow
		End Function

#End Region

#Region " Clone CreateInstance InitVars "

		''' <summary>
		''' The base Clone returns an instance of this type with copied columns. Without InitVars,
		''' the clone's cached column fields would stay Nothing.
		''' </summary>
		Public Overrides Function Clone() As DataTable
			Dim cln As clsDtTenderTotals = CType(MyBase.Clone, clsDtTenderTotals)
			cln.InitVars()
			Return cln
		End Function

		''' <summary>
		''' Base DataTable operations that need a fresh table of the same type create it through
		''' this override.
		''' </summary>
		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDtTenderTotals()
		End Function

		''' <summary>
		''' Looks up columns by name. A name that is not present yields Nothing rather than an
		''' error, and the matching typed property then fails when used.
		''' </summary>
		Friend Sub InitVars()
			Me.m_dcStoreID = Me.Columns("StoreID")
			Me.m_dcBatchNumber = Me.Columns("BatchNumber")
			Me.m_dcTenderID = Me.Columns("TenderID")
			Me.m_dcOpen = Me.Columns("Open")
			Me.m_dcShift = Me.Columns("Shift")
			Me.m_dcClose = Me.Columns("Close")
			Me.m_dcCount = Me.Columns("Count")
			Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
			Me.m_dcOpenForeign = Me.Columns("OpenForeign")
			Me.m_dcCloseForeign = Me.Columns("CloseForeign")
			Me.m_dcShiftForeign = Me.Columns("ShiftForeign")
			Me.m_dcShiftRoundingError = Me.Columns("ShiftRoundingError")
			Me.m_dcID = Me.Columns("ID")
		End Sub

		''' <summary>
		''' The order of the Columns.Add calls fixes the column ordinals that AddTenderTotalsRow's
		''' value array relies on. Every column is non-nullable except DBTimeStamp.
		''' </summary>
		Private Sub InitClass()
			Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
			Me.m_dcStoreID.AllowDBNull = False
			Me.Columns.Add(Me.m_dcStoreID)
			Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(Integer), Nothing, MappingType.Element)
			Me.m_dcBatchNumber.AllowDBNull = False
			Me.Columns.Add(Me.m_dcBatchNumber)
			Me.m_dcTenderID = New DataColumn("TenderID", GetType(Integer), Nothing, MappingType.Element)
			Me.m_dcTenderID.AllowDBNull = False
			Me.Columns.Add(Me.m_dcTenderID)
			Me.m_dcOpen = New DataColumn("Open", GetType(Decimal), Nothing, MappingType.Element)
			Me.m_dcOpen.AllowDBNull = False
			Me.Columns.Add(Me.m_dcOpen)
			Me.m_dcShift = New DataColumn("Shift", GetType(Decimal), Nothing, MappingType.Element)
			Me.m_dcShift.AllowDBNull = False
			Me.Columns.Add(Me.m_dcShift)
			Me.m_dcClose = New DataColumn("Close", GetType(Decimal), Nothing, MappingType.Element)
			Me.m_dcClose.AllowDBNull = False
			Me.Columns.Add(Me.m_dcClose)
			Me.m_dcCount = New DataColumn("Count", GetType(Integer), Nothing, MappingType.Element)
			Me.m_dcCount.AllowDBNull = False
			Me.Columns.Add(Me.m_dcCount)
			' The only nullable column. Rows created by AddTenderTotalsRow leave it DBNull, so
			' readers must check IsDBTimeStampNull.
			Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = True
			Me.Columns.Add(Me.m_dcDBTimeStamp)
			Me.m_dcOpenForeign = New DataColumn("OpenForeign", GetType(Decimal), Nothing, MappingType.Element)
			Me.m_dcOpenForeign.AllowDBNull = False
			Me.Columns.Add(Me.m_dcOpenForeign)
			Me.m_dcCloseForeign = New DataColumn("CloseForeign", GetType(Decimal), Nothing, MappingType.Element)
			Me.m_dcCloseForeign.AllowDBNull = False
			Me.Columns.Add(Me.m_dcCloseForeign)
			Me.m_dcShiftForeign = New DataColumn("ShiftForeign", GetType(Decimal), Nothing, MappingType.Element)
			Me.m_dcShiftForeign.AllowDBNull = False
			Me.Columns.Add(Me.m_dcShiftForeign)
			Me.m_dcShiftRoundingError = New DataColumn("ShiftRoundingError", GetType(Decimal), Nothing, MappingType.Element)
			Me.m_dcShiftRoundingError.AllowDBNull = False
			Me.Columns.Add(Me.m_dcShiftRoundingError)
			Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
			Me.m_dcID.AllowDBNull = False
			Me.Columns.Add(Me.m_dcID)
		End Sub

#End Region

#Region " NewTenderTotalsRow NewRowFromBuilder GetRowType "

		''' <summary>
		''' Returns a detached row. It joins the table only when passed to AddTenderTotalsRow.
		''' </summary>
		Public Function NewTenderTotalsRow() As clsDrTenderTotals
			Return CType(Me.NewRow, clsDrTenderTotals)
		End Function

		''' <summary>
		''' The base NewRow calls this, so every row the table creates is a clsDrTenderTotals.
		''' GetRowType must report the same type.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			Return New clsDrTenderTotals(builder)
		End Function

		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrTenderTotals)
		End Function

#End Region

#Region " OnRow* "

		''' <summary>
		''' The base runs first, so the untyped RowChanged handlers see the change before the typed
		''' event. TenderTotalsRowChangedEvent is the event's hidden backing field, so the check
		''' skips building event args when no handler is attached.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			If (Not (Me.TenderTotalsRowChangedEvent) Is Nothing) Then
				RaiseEvent TenderTotalsRowChanged(Me, New clsDtTenderTotalsRowChangeEventArgs(CType(e.Row, clsDrTenderTotals), e.Action))
			End If
		End Sub

		''' <summary>
		''' Same pattern before a change. An exception from a typed handler here propagates and
		''' stops the change.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (Me.TenderTotalsRowChangingEvent) Is Nothing) Then
				RaiseEvent TenderTotalsRowChanging(Me, New clsDtTenderTotalsRowChangeEventArgs(CType(e.Row, clsDrTenderTotals), e.Action))
			End If
		End Sub

		''' <summary>
		''' Raised after deletion. The row's state is then Deleted, so reading its current values
		''' through the typed properties throws.
		''' </summary>
		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.TenderTotalsRowDeletedEvent) Is Nothing) Then
				RaiseEvent TenderTotalsRowDeleted(Me, New clsDtTenderTotalsRowChangeEventArgs(CType(e.Row, clsDrTenderTotals), e.Action))
			End If
		End Sub

		''' <summary>
		''' Raised before deletion, while the row's values are still readable.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.TenderTotalsRowDeletingEvent) Is Nothing) Then
				RaiseEvent TenderTotalsRowDeleting(Me, New clsDtTenderTotalsRowChangeEventArgs(CType(e.Row, clsDrTenderTotals), e.Action))
			End If
		End Sub

		''' <summary>
		''' Rows.Remove takes the row out of the collection entirely instead of only marking it
		''' Deleted. No pending deletion remains for an adapter to write back.
		''' </summary>
		Public Sub RemoveTenderTotalsRow(ByVal row As clsDrTenderTotals)
			Me.Rows.Remove(row)
		End Sub

#End Region

	End Class

#End Region

#Region " clsDrTenderTotals "

	''' <summary>
	''' Typed row. Each property casts the underlying column value, so reading a DBNull from a
	''' non-nullable column throws InvalidCastException.
	''' </summary>
	Friend Class clsDrTenderTotals
		Inherits DataRow

		''' <summary>
		''' Captured once in the constructor so that each accessor skips the cast from Me.Table.
		''' </summary>
		Private m_dtTenderTotals As clsDtTenderTotals

		''' <summary>
		''' Only the table's NewRowFromBuilder creates rows. At that point Me.Table is already a
		''' clsDtTenderTotals, which is what makes the cast hold.
		''' </summary>
		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtTenderTotals = CType(Me.Table, clsDtTenderTotals)
		End Sub

		''' <summary>
		''' The getter reads the current version of the value, and the setter goes through DataRow's
		''' indexer, so the table's change events fire.
		''' </summary>
		Public Property StoreID() As Integer
			Get
				Return CType(Me(Me.m_dtTenderTotals.StoreIDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTenderTotals.StoreIDColumn) = value
			End Set
		End Property

		Public Property BatchNumber() As Integer
			Get
				Return CType(Me(Me.m_dtTenderTotals.BatchNumberColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTenderTotals.BatchNumberColumn) = value
			End Set
		End Property

		Public Property TenderID() As Integer
			Get
				Return CType(Me(Me.m_dtTenderTotals.TenderIDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTenderTotals.TenderIDColumn) = value
			End Set
		End Property

		Public Property Open() As Decimal
			Get
				Return CType(Me(Me.m_dtTenderTotals.OpenColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtTenderTotals.OpenColumn) = value
			End Set
		End Property

		Public Property Shift() As Decimal
			Get
				Return CType(Me(Me.m_dtTenderTotals.ShiftColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtTenderTotals.ShiftColumn) = value
			End Set
		End Property

		Public Property Close() As Decimal
			Get
				Return CType(Me(Me.m_dtTenderTotals.CloseColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtTenderTotals.CloseColumn) = value
			End Set
		End Property

		Public Property Count() As Integer
			Get
				Return CType(Me(Me.m_dtTenderTotals.CountColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTenderTotals.CountColumn) = value
			End Set
		End Property

		''' <summary>
		''' Casting DBNull to Byte() throws InvalidCastException, which is wrapped in a
		''' StrongTypingException. Callers should check IsDBTimeStampNull before reading.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try
					Return CType(Me(Me.m_dtTenderTotals.DBTimeStampColumn), Byte())
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As Byte())
				Me(Me.m_dtTenderTotals.DBTimeStampColumn) = value
			End Set
		End Property

		''' <summary>
		''' The only null test on the row, since DBTimeStamp is the only column that allows DBNull.
		''' </summary>
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtTenderTotals.DBTimeStampColumn)
		End Function

		''' <summary>
		''' Assigning Nothing through the DBTimeStamp setter would not give DBNull the same way, so
		''' this stores Convert.DBNull explicitly.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtTenderTotals.DBTimeStampColumn) = System.Convert.DBNull
		End Sub

		Public Property OpenForeign() As Decimal
			Get
				Return CType(Me(Me.m_dtTenderTotals.OpenForeignColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtTenderTotals.OpenForeignColumn) = value
			End Set
		End Property

		Public Property CloseForeign() As Decimal
			Get
				Return CType(Me(Me.m_dtTenderTotals.CloseForeignColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtTenderTotals.CloseForeignColumn) = value
			End Set
		End Property

		Public Property ShiftForeign() As Decimal
			Get
				Return CType(Me(Me.m_dtTenderTotals.ShiftForeignColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtTenderTotals.ShiftForeignColumn) = value
			End Set
		End Property

		''' <summary>
		''' Non-nullable like the other decimal columns. AddTenderTotalsRow requires a value for it.
		''' </summary>
		Public Property ShiftRoundingError() As Decimal
			Get
				Return CType(Me(Me.m_dtTenderTotals.ShiftRoundingErrorColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtTenderTotals.ShiftRoundingErrorColumn) = value
			End Set
		End Property

		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtTenderTotals.IDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTenderTotals.IDColumn) = value
			End Set
		End Property

	End Class

#End Region

#Region " clsDtTenderTotalsRowChangeEvent "

	''' <summary>
	''' Carries the typed row and the action to the table's typed events. Both are fixed at
	''' construction and exposed read-only.
	''' </summary>
	Friend Class clsDtTenderTotalsRowChangeEventArgs
		Inherits EventArgs

		Private eventRow As clsDrTenderTotals
		Private eventAction As DataRowAction

		Public Sub New(ByVal row As clsDrTenderTotals, ByVal action As DataRowAction)
			MyBase.New()
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDrTenderTotals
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
