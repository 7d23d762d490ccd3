' Holds shipping service records in a strongly typed in-memory table, with a row type and an
' event-argument type nested in a DataSet class. The table builds its thirty-nine typed columns in
' InitClass. Its row factory overrides make every row it creates a clsDrShippingService, which
' caches its owning table so that each property reads or writes one column through that table. Row
' change and delete notifications from the base DataTable are raised again as typed events that
' carry the typed row and its action. InitClass must run before rows are used, because every row
' property reaches its column through the table's fields.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbShippingService
    Inherits System.Data.DataSet
	
	Partial Friend Class clsDtShippingService
        Inherits System.Data.TypedTableBase(Of clsDrShippingService)
		
		''' <summary>
		''' Each m_dc field stays Nothing until InitClass assigns it, so anything that reads a
		''' column through these fields depends on InitClass having run first.
		''' </summary>
		Private m_dcID As System.Data.DataColumn
		
		Private m_dcCarrierID As System.Data.DataColumn
		
		Private m_dcName As System.Data.DataColumn
		
		Private m_dcChargeByWeight As System.Data.DataColumn
		
		Private m_dcInterpolate As System.Data.DataColumn
		
		''' <summary>
		''' Value and Charge columns come in fifteen numbered pairs, each Value a Double and each
		''' Charge a Decimal. Pair n sits at ordinals 3+2n and 4+2n, so Value1 is column 5 and
		''' Charge15 is column 34.
		''' </summary>
		Private m_dcValue1 As System.Data.DataColumn
		
		Private m_dcCharge1 As System.Data.DataColumn
		
		Private m_dcValue2 As System.Data.DataColumn
		
		Private m_dcCharge2 As System.Data.DataColumn
		
		Private m_dcValue3 As System.Data.DataColumn
		
		Private m_dcCharge3 As System.Data.DataColumn
		
		Private m_dcValue4 As System.Data.DataColumn
		
		Private m_dcCharge4 As System.Data.DataColumn
		
		Private m_dcValue5 As System.Data.DataColumn
		
		Private m_dcCharge5 As System.Data.DataColumn
		
		Private m_dcValue6 As System.Data.DataColumn
		
		Private m_dcCharge6 As System.Data.DataColumn
		
		Private m_dcValue7 As System.Data.DataColumn
		
		Private m_dcCharge7 As System.Data.DataColumn
		
		Private m_dcValue8 As System.Data.DataColumn
		
		Private m_dcCharge8 As System.Data.DataColumn
		
		Private m_dcValue9 As System.Data.DataColumn
		
		Private m_dcCharge9 As System.Data.DataColumn
		
		Private m_dcValue10 As System.Data.DataColumn
		
		Private m_dcCharge10 As System.Data.DataColumn
		
		Private m_dcValue11 As System.Data.DataColumn
		
		Private m_dcCharge11 As System.Data.DataColumn
		
		Private m_dcValue12 As System.Data.DataColumn
		
		Private m_dcCharge12 As System.Data.DataColumn
		
		Private m_dcValue13 As System.Data.DataColumn
		
		Private m_dcCharge13 As System.Data.DataColumn
		
		Private m_dcValue14 As System.Data.DataColumn
		
		Private m_dcCharge14 As System.Data.DataColumn
		
		Private m_dcValue15 As System.Data.DataColumn
		
		Private m_dcCharge15 As System.Data.DataColumn
		
		''' <summary>
		''' With DBTimeStamp, this is one of only two nullable columns, and the row type adds IsNull
		''' and SetNull helpers for just these two.
		''' </summary>
		Private m_dcLastUpdated As System.Data.DataColumn
		
		Private m_dcDBTimeStamp As System.Data.DataColumn
		
		Private m_dcHQID As System.Data.DataColumn
		
		Private m_dcCode As System.Data.DataColumn
		
		''' <summary>
		''' These four typed events mirror the base DataTable's RowChanging, RowChanged, RowDeleting
		''' and RowDeleted, and hand handlers the row already cast to clsDrShippingService.
		''' </summary>
		Public Event ShippingServiceRowChanging As ShippingServiceRowChangeEventHandler
		
		Public Event ShippingServiceRowChanged As ShippingServiceRowChangeEventHandler
		
		Public Event ShippingServiceRowDeleting As ShippingServiceRowChangeEventHandler
		
		Public Event ShippingServiceRowDeleted As ShippingServiceRowChangeEventHandler
		
		''' <summary>
		''' Builds the schema by creating each column with its type and no expression, marking it
		''' nullable or not, and appending it to Columns. The order of the Add calls fixes each
		''' column's ordinal: ID is 0, the fifteen Value/Charge pairs fill 5 to 34, and Code ends at
		''' 38. Reordering these blocks changes positional access such as ItemArray.
		''' </summary>
		Private Sub InitClass()
			
			' MappingType.Element makes the column serialize as a child element when the DataSet
			' writes XML. With AllowDBNull false, a row holding DBNull in this column is refused
			' with NoNullAllowedException once it belongs to the table.
			Me.m_dcID = New System.Data.DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcID)
			
			Me.m_dcCarrierID = New System.Data.DataColumn("CarrierID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcCarrierID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCarrierID)
			
			Me.m_dcName = New System.Data.DataColumn("Name", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcName.AllowDBNull = false
            Me.Columns.Add(Me.m_dcName)
			
			Me.m_dcChargeByWeight = New System.Data.DataColumn("ChargeByWeight", GetType(Boolean), Nothing, System.Data.MappingType.Element)
			Me.m_dcChargeByWeight.AllowDBNull = false
            Me.Columns.Add(Me.m_dcChargeByWeight)
			
			Me.m_dcInterpolate = New System.Data.DataColumn("Interpolate", GetType(Boolean), Nothing, System.Data.MappingType.Element)
			Me.m_dcInterpolate.AllowDBNull = false
            Me.Columns.Add(Me.m_dcInterpolate)
			
			Me.m_dcValue1 = New System.Data.DataColumn("Value1", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue1.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue1)
			
			Me.m_dcCharge1 = New System.Data.DataColumn("Charge1", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge1.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge1)
			
			Me.m_dcValue2 = New System.Data.DataColumn("Value2", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue2.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue2)
			
			Me.m_dcCharge2 = New System.Data.DataColumn("Charge2", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge2.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge2)
			
			Me.m_dcValue3 = New System.Data.DataColumn("Value3", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue3.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue3)
			
			Me.m_dcCharge3 = New System.Data.DataColumn("Charge3", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge3.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge3)
			
			Me.m_dcValue4 = New System.Data.DataColumn("Value4", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue4.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue4)
			
			Me.m_dcCharge4 = New System.Data.DataColumn("Charge4", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge4.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge4)
			
			Me.m_dcValue5 = New System.Data.DataColumn("Value5", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue5.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue5)
			
			Me.m_dcCharge5 = New System.Data.DataColumn("Charge5", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge5.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge5)
			
			Me.m_dcValue6 = New System.Data.DataColumn("Value6", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue6.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue6)
			
			Me.m_dcCharge6 = New System.Data.DataColumn("Charge6", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge6.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge6)
			
			Me.m_dcValue7 = New System.Data.DataColumn("Value7", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue7.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue7)
			
			Me.m_dcCharge7 = New System.Data.DataColumn("Charge7", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge7.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge7)
			
			Me.m_dcValue8 = New System.Data.DataColumn("Value8", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue8.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue8)
			
			Me.m_dcCharge8 = New System.Data.DataColumn("Charge8", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge8.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge8)
			
			Me.m_dcValue9 = New System.Data.DataColumn("Value9", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue9.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue9)
			
			Me.m_dcCharge9 = New System.Data.DataColumn("Charge9", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge9.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge9)
			
			Me.m_dcValue10 = New System.Data.DataColumn("Value10", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue10.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue10)
			
			Me.m_dcCharge10 = New System.Data.DataColumn("Charge10", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge10.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge10)
			
			Me.m_dcValue11 = New System.Data.DataColumn("Value11", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue11.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue11)
			
			Me.m_dcCharge11 = New System.Data.DataColumn("Charge11", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge11.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge11)
			
			Me.m_dcValue12 = New System.Data.DataColumn("Value12", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue12.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue12)
			
			Me.m_dcCharge12 = New System.Data.DataColumn("Charge12", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge12.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge12)
			
			Me.m_dcValue13 = New System.Data.DataColumn("Value13", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue13.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue13)
			
			Me.m_dcCharge13 = New System.Data.DataColumn("Charge13", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge13.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge13)
			
			Me.m_dcValue14 = New System.Data.DataColumn("Value14", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue14.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue14)
			
			Me.m_dcCharge14 = New System.Data.DataColumn("Charge14", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge14.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge14)
			
			Me.m_dcValue15 = New System.Data.DataColumn("Value15", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcValue15.AllowDBNull = false
            Me.Columns.Add(Me.m_dcValue15)
			
			Me.m_dcCharge15 = New System.Data.DataColumn("Charge15", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCharge15.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCharge15)
			
			' LastUpdated and DBTimeStamp are the only columns that accept DBNull; every other
			' column here sets AllowDBNull to false.
			Me.m_dcLastUpdated = New System.Data.DataColumn("LastUpdated", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcLastUpdated.AllowDBNull = true
            Me.Columns.Add(Me.m_dcLastUpdated)
			
			Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = true
            Me.Columns.Add(Me.m_dcDBTimeStamp)
			
			' HQID is required like ID and CarrierID, so every row needs an integer here before it
			' can be added.
			Me.m_dcHQID = New System.Data.DataColumn("HQID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcHQID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcHQID)
			
			Me.m_dcCode = New System.Data.DataColumn("Code", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcCode.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCode)
		End Sub
		
		''' <summary>
		''' Returns a detached row from NewRow, which goes through NewRowFromBuilder below, so the
		''' CType always succeeds. No DefaultValue is set on any column, so required fields hold
		''' DBNull until assigned, and their typed getters throw until then. Fill them before
		''' passing the row to Rows.Add.
		''' </summary>
		Public Function NewShippingServiceRow() As clsDrShippingService
			Return CType(Me.NewRow,clsDrShippingService)
		End Function
		
		''' <summary>
		''' The base table calls this whenever it creates a row, including through NewRow and during
		''' loads. That makes every row it holds a clsDrShippingService, and the casts in
		''' NewShippingServiceRow and the event overrides rely on this.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrShippingService(builder)
		End Function
		
		''' <summary>
		''' Tells the base table which row type it produces; the base uses it when it needs the row
		''' type, such as for the arrays that Select returns.
		''' </summary>
		Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrShippingService)
		End Function
		
		''' <summary>
		''' The base call comes first, so the untyped RowChanged event fires before
		''' ShippingServiceRowChanged. The typed event then gets the same row and action, for
		''' example Add after Rows.Add or Change after a committed edit.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			' ShippingServiceRowChangedEvent is the backing delegate that VB creates for the
			' event. It is Nothing while no handler is attached, and then no event-args object is
			' built.
			If (Not (Me.ShippingServiceRowChangedEvent) Is Nothing) Then
                RaiseEvent ShippingServiceRowChanged(Me, New clsDtShippingServiceRowChangeEventArgs(CType(e.Row,clsDrShippingService), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Runs before the change is applied, so an exception thrown by a handler here propagates
		''' out and stops the change.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (Me.ShippingServiceRowChangingEvent) Is Nothing) Then
				RaiseEvent ShippingServiceRowChanging(Me, New clsDtShippingServiceRowChangeEventArgs(CType(e.Row,clsDrShippingService), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' By now the row is in the Deleted state, so reading its typed properties throws
		''' DeletedRowInaccessibleException. Handlers can check e.Row.RowState or read values with
		''' DataRowVersion.Original.
		''' </summary>
		Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.ShippingServiceRowDeletedEvent) Is Nothing) Then
				RaiseEvent ShippingServiceRowDeleted(Me, New clsDtShippingServiceRowChangeEventArgs(CType(e.Row,clsDrShippingService), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Raised before the delete takes effect, so handlers can still read the row's current
		''' values here.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.ShippingServiceRowDeletingEvent) Is Nothing) Then
				RaiseEvent ShippingServiceRowDeleting(Me, New clsDtShippingServiceRowChangeEventArgs(CType(e.Row,clsDrShippingService), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Rows.Remove detaches the row outright instead of marking it Deleted, so no pending
		''' delete remains for a later update to send. To keep a pending delete, call Delete on the
		''' row instead.
		''' </summary>
		Public Sub RemoveShippingServiceRow(ByVal row As clsDrShippingService)
			Me.Rows.Remove(row)
		End Sub
		
		''' <summary>
		''' Handler shape shared by the four typed events; sender is the table that raises them.
		''' </summary>
		Public Delegate Sub ShippingServiceRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtShippingServiceRowChangeEventArgs)
	End Class
	
	'''<summary>
	'''Represents strongly named DataRow class.
	'''</summary>
	Friend Class clsDrShippingService
        Inherits System.Data.DataRow
		
		''' <summary>
		''' Cached in the constructor so that each property reaches its column without casting Table
		''' again on every access.
		''' </summary>
		Private m_dtShippingService As clsDtShippingService
		
        ''' <summary>
        ''' The builder supplies the owning table, so Me.Table is already set after MyBase.New. The
        ''' cast holds for rows made by clsDtShippingService.NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtShippingService = CType(Me.Table,clsDtShippingService)
        End Sub
		
		''' <summary>
		''' Non-nullable properties cast the cell straight to their type. If the cell still holds
		''' DBNull, as in a new row not yet filled, CType throws InvalidCastException rather than
		''' StrongTypingException.
		''' </summary>
		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtShippingService.IDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtShippingService.IDColumn) = value
			End Set
		End Property
		
		Public Property CarrierID() As Integer
			Get
				Return CType(Me(Me.m_dtShippingService.CarrierIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtShippingService.CarrierIDColumn) = value
			End Set
		End Property
		
		Public Property Name() As String
			Get
				Return CType(Me(Me.m_dtShippingService.NameColumn),String)
			End Get
			Set
				Me(Me.m_dtShippingService.NameColumn) = value
			End Set
		End Property
		
		Public Property ChargeByWeight() As Boolean
			Get
				Return CType(Me(Me.m_dtShippingService.ChargeByWeightColumn),Boolean)
			End Get
			Set
				Me(Me.m_dtShippingService.ChargeByWeightColumn) = value
			End Set
		End Property
		
		Public Property Interpolate() As Boolean
			Get
				Return CType(Me(Me.m_dtShippingService.InterpolateColumn),Boolean)
			End Get
			Set
				Me(Me.m_dtShippingService.InterpolateColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Each numbered Value property maps to the column with the same index as its Charge
		''' partner, so Value3 and Charge3 read ordinals 9 and 10.
		''' </summary>
		Public Property Value1() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value1Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value1Column) = value
			End Set
		End Property
		
		''' <summary>
		''' Charge setters store a Decimal. With Option Strict Off, callers can assign a Double,
		''' which is narrowed implicitly to Decimal at the call site.
		''' </summary>
		Public Property Charge1() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge1Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge1Column) = value
			End Set
		End Property
		
		Public Property Value2() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value2Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value2Column) = value
			End Set
		End Property
		
		Public Property Charge2() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge2Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge2Column) = value
			End Set
		End Property
		
		Public Property Value3() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value3Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value3Column) = value
			End Set
		End Property
		
		Public Property Charge3() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge3Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge3Column) = value
			End Set
		End Property
		
		Public Property Value4() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value4Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value4Column) = value
			End Set
		End Property
		
		Public Property Charge4() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge4Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge4Column) = value
			End Set
		End Property
		
		Public Property Value5() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value5Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value5Column) = value
			End Set
		End Property
		
		Public Property Charge5() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge5Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge5Column) = value
			End Set
		End Property
		
		Public Property Value6() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value6Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value6Column) = value
			End Set
		End Property
		
		Public Property Charge6() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge6Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge6Column) = value
			End Set
		End Property
		
		Public Property Value7() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value7Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value7Column) = value
			End Set
		End Property
		
		Public Property Charge7() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge7Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge7Column) = value
			End Set
		End Property
		
		Public Property Value8() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value8Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value8Column) = value
			End Set
		End Property
		
		Public Property Charge8() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge8Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge8Column) = value
			End Set
		End Property
		
		Public Property Value9() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value9Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value9Column) = value
			End Set
		End Property
		
		Public Property Charge9() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge9Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge9Column) = value
			End Set
		End Property
		
		Public Property Value10() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value10Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value10Column) = value
			End Set
		End Property
		
		Public Property Charge10() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge10Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge10Column) = value
			End Set
		End Property
		
		Public Property Value11() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value11Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value11Column) = value
			End Set
		End Property
		
		Public Property Charge11() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge11Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge11Column) = value
			End Set
		End Property
		
		Public Property Value12() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value12Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value12Column) = value
			End Set
		End Property
		
		Public Property Charge12() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge12Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge12Column) = value
			End Set
		End Property
		
		Public Property Value13() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value13Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value13Column) = value
			End Set
		End Property
		
		Public Property Charge13() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge13Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge13Column) = value
			End Set
		End Property
		
		Public Property Value14() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value14Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value14Column) = value
			End Set
		End Property
		
		Public Property Charge14() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge14Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge14Column) = value
			End Set
		End Property
		
		Public Property Value15() As Double
			Get
				Return CType(Me(Me.m_dtShippingService.Value15Column),Double)
			End Get
			Set
				Me(Me.m_dtShippingService.Value15Column) = value
			End Set
		End Property
		
		Public Property Charge15() As Decimal
			Get
				Return CType(Me(Me.m_dtShippingService.Charge15Column),Decimal)
			End Get
			Set
				Me(Me.m_dtShippingService.Charge15Column) = value
			End Set
		End Property
		
		''' <summary>
		''' Nullable columns wrap the cast because DBNull cannot become a Date. The
		''' InvalidCastException is thrown again as StrongTypingException, with the original as its
		''' inner exception, so check IsLastUpdatedNull first.
		''' </summary>
		Public Property LastUpdated() As Date
			Get
				Try
					Return CType(Me(Me.m_dtShippingService.LastUpdatedColumn),Date)
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtShippingService.LastUpdatedColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' After SetLastUpdatedNull this returns True and the LastUpdated getter throws; after a
		''' Date is assigned it returns False.
		''' </summary>
		Public Function IsLastUpdatedNull() As Boolean
			Return Me.IsNull(Me.m_dtShippingService.LastUpdatedColumn)
		End Function
		
		Public Sub SetLastUpdatedNull()
			' Writes DBNull.Value, the marker DataRow uses for an empty cell. Assigning Nothing
			' through the Date setter would instead store Date's default value, because Nothing
			' converts to a Date.
			Me(Me.m_dtShippingService.LastUpdatedColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Guarded the same way as LastUpdated, so test IsDBTimeStampNull before reading.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try
					Return CType(Me(Me.m_dtShippingService.DBTimeStampColumn),Byte())
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtShippingService.DBTimeStampColumn) = value
			End Set
		End Property
		
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtShippingService.DBTimeStampColumn)
		End Function
		
		Public Sub SetDBTimeStampNull()
			' An empty array is a value distinct from DBNull, and after assigning one
			' IsDBTimeStampNull returns False; only this method empties the cell.
			Me(Me.m_dtShippingService.DBTimeStampColumn) = System.Convert.DBNull
		End Sub
		
		Public Property HQID() As Integer
			Get
				Return CType(Me(Me.m_dtShippingService.HQIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtShippingService.HQIDColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Code is a required string, so a row cannot be added while this column holds DBNull.
		''' </summary>
		Public Property Code() As String
			Get
				Return CType(Me(Me.m_dtShippingService.CodeColumn),String)
			End Get
			Set
				Me(Me.m_dtShippingService.CodeColumn) = value
			End Set
		End Property
	End Class
	
	'''<summary>
	'''Row event argument class
	'''</summary>
	Friend Class clsDtShippingServiceRowChangeEventArgs
		Inherits System.EventArgs
		
		''' <summary>
		''' Both fields are set once in the constructor and exposed read-only, so handlers see the
		''' row and action captured when the event was raised.
		''' </summary>
		Private eventRow As clsDrShippingService
		
		Private eventAction As System.Data.DataRowAction
		
        ''' <summary>
        ''' Built by the four On overrides of clsDtShippingService, which pass e.Row cast to the
        ''' typed row and pass e.Action unchanged.
        ''' </summary>
        Public Sub New(ByVal row As clsDrShippingService, ByVal action As System.Data.DataRowAction)

            MyBase.New()

            Me.eventRow = row

            Me.eventAction = action

        End Sub
		
		Public ReadOnly Property Row() As clsDrShippingService
			Get
				Return Me.eventRow
			End Get
		End Property
		
		''' <summary>
		''' The DataRowAction tells what happened to the row, such as Add, Change, Commit or
		''' Rollback; for the two delete events it is Delete.
		''' </summary>
		Public ReadOnly Property Action() As System.Data.DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class
End Class
