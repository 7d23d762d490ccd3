Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbDORREZO_DimDetail
	
	Partial Friend Class clsDtDORREZO_DimDetail
		Inherits System.Data.TypedTableBase(Of clsDrDORREZO_DimDetail)
		
        ''' <summary>
        ''' Cached references to the table's seven columns, so row accessors avoid a by-name lookup
        ''' on each read; InitClass creates them and InitVars rebinds them by name, and a field
        ''' stays Nothing if no column of that name exists.
        ''' </summary>
        Private m_dcID As System.Data.DataColumn
		
        Private m_dcDimID As System.Data.DataColumn
		
        Private m_dcCode As System.Data.DataColumn
		
        Private m_dcDetail As System.Data.DataColumn
		
        Private m_dcSequence As System.Data.DataColumn
		
        Private m_dcHQID As System.Data.DataColumn
		
        Private m_dcDescription As System.Data.DataColumn
		
		''' <summary>
		''' These typed events mirror the base DataTable row events, and the row is already cast to
		''' clsDrDORREZO_DimDetail, so handlers need no cast of their own.
		''' </summary>
		Public Event DORREZO_DimDetailRowChanging As DORREZO_DimDetailRowChangeEventHandler
		
		Public Event DORREZO_DimDetailRowChanged As DORREZO_DimDetailRowChangeEventHandler
		
		Public Event DORREZO_DimDetailRowDeleting As DORREZO_DimDetailRowChangeEventHandler
		
		Public Event DORREZO_DimDetailRowDeleted As DORREZO_DimDetailRowChangeEventHandler
		
        ''' <summary>
        ''' Indexes the Rows collection by position, and an index outside 0 to Count-1 throws from
        ''' the collection; the cast holds because NewRowFromBuilder makes every row of this table a
        ''' clsDrDORREZO_DimDetail.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrDORREZO_DimDetail
            Get
                Return CType(Me.Rows(index), clsDrDORREZO_DimDetail)
            End Get
        End Property
		
        ''' <summary>
        ''' The row must come from this table's NewDORREZO_DimDetailRow and not yet be attached;
        ''' Rows.Add checks the column constraints and raises the change events.
        ''' </summary>
        Public Overloads Sub AddDORREZO_DimDetailRow(ByVal row As clsDrDORREZO_DimDetail)
            Me.Rows.Add(row)
        End Sub
		
        ''' <summary>
        ''' Values are placed by position, so their order must match the column order in InitClass:
        ''' AddDORREZO_DimDetailRow(1, 5, "A", "B", 10, 2, "C") puts 5 in DimID, 10 in Sequence and
        ''' 2 in HQID, and reordering columns would silently shift the values.
        ''' </summary>
        Public Overloads Function AddDORREZO_DimDetailRow(ByVal ID As Integer, ByVal DimID As Integer, ByVal Code As String, ByVal Detail As String, ByVal Sequence As Integer, ByVal HQID As Integer, ByVal Description As String) As clsDrDORREZO_DimDetail
            Dim rowDORREZO_DimDetailRow As clsDrDORREZO_DimDetail = CType(Me.NewRow, clsDrDORREZO_DimDetail)
            rowDORREZO_DimDetailRow.ItemArray = New Object() {ID, DimID, Code, Detail, Sequence, HQID, Description}
            ' A DBNull value fails here, because InitClass marks every column non-nullable.
            Me.Rows.Add(rowDORREZO_DimDetailRow)
            Return rowDORREZO_DimDetailRow
        End Function
		
		''' <summary>
		''' The base Clone copies the schema into a fresh instance from CreateInstance, but it does
		''' not set this class's private column fields, so InitVars points them at the clone's own
		''' columns.
		''' </summary>
		Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As clsDtDORREZO_DimDetail = CType(MyBase.Clone, clsDtDORREZO_DimDetail)
            cln.InitVars()
            Return cln
        End Function
		
		''' <summary>
		''' The base class calls this to build copies of the table, so the copy keeps this typed
		''' class and its row factory.
		''' </summary>
		Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New clsDtDORREZO_DimDetail()
        End Function
		
		''' <summary>
		''' The lookups go by column name, so renaming a column in InitClass without changing it
		''' here leaves the matching field Nothing.
		''' </summary>
		Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcDimID = Me.Columns("DimID")
            Me.m_dcCode = Me.Columns("Code")
            Me.m_dcDetail = Me.Columns("Detail")
            Me.m_dcSequence = Me.Columns("Sequence")
            Me.m_dcHQID = Me.Columns("HQID")
            Me.m_dcDescription = Me.Columns("Description")
        End Sub
		
		''' <summary>
		''' Builds the schema in a fixed order that the positional ItemArray in
		''' AddDORREZO_DimDetailRow relies on. Every column is an XML element and none accepts
		''' DBNull.
		''' </summary>
		Private Sub InitClass()
            Me.m_dcID = New System.Data.DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcDimID = New System.Data.DataColumn("DimID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcDimID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcDimID)
            Me.m_dcCode = New System.Data.DataColumn("Code", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCode.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCode)
            Me.m_dcDetail = New System.Data.DataColumn("Detail", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDetail.AllowDBNull = false
            Me.Columns.Add(Me.m_dcDetail)
            Me.m_dcSequence = New System.Data.DataColumn("Sequence", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcSequence.AllowDBNull = false
            Me.Columns.Add(Me.m_dcSequence)
            Me.m_dcHQID = New System.Data.DataColumn("HQID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcHQID)
            Me.m_dcDescription = New System.Data.DataColumn("Description", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = false
            Me.Columns.Add(Me.m_dcDescription)
        End Sub
		
        ''' <summary>
        ''' The new row is detached and its columns hold DBNull until set, so reading a property
        ''' such as ID before assigning it throws an InvalidCastException.
        ''' </summary>
        Public Function NewDORREZO_DimDetailRow() As clsDrDORREZO_DimDetail
            Return CType(Me.NewRow, clsDrDORREZO_DimDetail)
        End Function
			  
        ''' <summary>
        ''' DataTable calls this for every new row, which ensures every row in this table is the
        ''' typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrDORREZO_DimDetail(builder)
        End Function
			  
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail)
        End Function
			  
        ''' <summary>
        ''' The base handler runs first. The check on the compiler-generated event field skips
        ''' building the event args when no handler is attached.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DORREZO_DimDetailRowChangedEvent) Is Nothing) Then
                RaiseEvent DORREZO_DimDetailRowChanged(Me, New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetailRowChangeEventArgs(CType(e.Row, clsDrDORREZO_DimDetail), e.Action))
            End If
        End Sub
			  
        ''' <summary>
        ''' Runs before the change is committed, so a handler that throws here stops the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DORREZO_DimDetailRowChangingEvent) Is Nothing) Then
                RaiseEvent DORREZO_DimDetailRowChanging(Me, New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetailRowChangeEventArgs(CType(e.Row, clsDrDORREZO_DimDetail), e.Action))
            End If
        End Sub
			  
        ''' <summary>
        ''' By the time this runs the row is deleted, and reading its current column values from a
        ''' handler throws.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DORREZO_DimDetailRowDeletedEvent) Is Nothing) Then
                RaiseEvent DORREZO_DimDetailRowDeleted(Me, New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetailRowChangeEventArgs(CType(e.Row, clsDrDORREZO_DimDetail), e.Action))
            End If
        End Sub
			  
        ''' <summary>
        ''' Runs before deletion, while the row's values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DORREZO_DimDetailRowDeletingEvent) Is Nothing) Then
                RaiseEvent DORREZO_DimDetailRowDeleting(Me, New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetailRowChangeEventArgs(CType(e.Row, clsDrDORREZO_DimDetail), e.Action))
            End If
        End Sub
			  
        ''' <summary>
        ''' Rows.Remove deletes the row and accepts the deletion at once, so no delete is left
        ''' pending for a later update.
        ''' </summary>
        Public Sub RemoveDORREZO_DimDetailRow(ByVal row As clsDrDORREZO_DimDetail)
            Me.Rows.Remove(row)
        End Sub
			  
		''' <summary>
		''' The shared signature for the four typed row events.
		''' </summary>
		Public Delegate Sub DORREZO_DimDetailRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtDORREZO_DimDetailRowChangeEventArgs)
		
	End Class
	
    Friend Class clsDrDORREZO_DimDetail
        Inherits System.Data.DataRow
		
        ''' <summary>
        ''' The owning table, cached when the row is built; every property reaches its column
        ''' through it.
        ''' </summary>
        Private m_dtDORREZO_DimDetail As clsDtDORREZO_DimDetail
  
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because only this table's NewRowFromBuilder calls the constructor.
            Me.m_dtDORREZO_DimDetail = CType(Me.Table, clsDtDORREZO_DimDetail)
        End Sub
		  
        ''' <summary>
        ''' Each property reads or writes the current value through the cached DataColumn. A getter
        ''' throws InvalidCastException on DBNull, and a setter raises the table's change events,
        ''' which the typed events relay.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_DimDetail.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtDORREZO_DimDetail.IDColumn) = Value
            End Set
        End Property
			  
        Public Property DimID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_DimDetail.DimIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtDORREZO_DimDetail.DimIDColumn) = Value
            End Set
        End Property
			  
        Public Property Code() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_DimDetail.CodeColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtDORREZO_DimDetail.CodeColumn) = Value
            End Set
        End Property
			  
        Public Property Detail() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_DimDetail.DetailColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtDORREZO_DimDetail.DetailColumn) = Value
            End Set
        End Property
			  
        Public Property Sequence() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_DimDetail.SequenceColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtDORREZO_DimDetail.SequenceColumn) = Value
            End Set
        End Property
			  
        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_DimDetail.HQIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtDORREZO_DimDetail.HQIDColumn) = Value
            End Set
        End Property
			  
        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_DimDetail.DescriptionColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtDORREZO_DimDetail.DescriptionColumn) = Value
            End Set
        End Property
			  
    End Class
	
    ''' <summary>
    ''' An immutable pair of the affected row and the DataRowAction; the table builds one for each
    ''' typed event it raises.
    ''' </summary>
    Friend Class clsDtDORREZO_DimDetailRowChangeEventArgs
        Inherits System.EventArgs
		  
        Private eventRow As clsDrDORREZO_DimDetail
		  
        Private eventAction As System.Data.DataRowAction
		  
        ''' <summary>
        ''' Action tells handlers what happened, for example Add, Change or Delete, because the four
        ''' events share this args type.
        ''' </summary>
        Public Sub New(ByVal row As clsDrDORREZO_DimDetail, ByVal action As System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
		
        Public ReadOnly Property Row() As clsDrDORREZO_DimDetail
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
