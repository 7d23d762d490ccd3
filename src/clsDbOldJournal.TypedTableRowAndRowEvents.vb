' Defines a strongly typed table, row and event-argument class for journal records keyed by ID,
' store and batch number. The table builds its six columns, creates every row as its own row type
' through the DataRowBuilder hook, and re-raises each of the four base row notifications as a
' typed event once the base handler has run. Each row keeps a reference to its owning table and
' reads and writes its cells through the column objects that table exposes. The two Byte() columns
' accept DBNull, and their getters are paired with Is...Null and Set...Null helpers.
Option Explicit On
Option Strict On
Imports System
Imports System.Data
Imports System.ComponentModel


Partial Friend NotInheritable Class clsDbOldJournal
	
    Partial Friend Class clsDtOldJournal
		Inherits TypedTableBase(Of clsDbOldJournal.clsDrOldJournal)
		

		''' <summary>
		''' InitClass sets these column references when it builds the schema, and InitVars resets
		''' them when the schema comes from elsewhere; until one of them runs they are Nothing.
		''' </summary>
		Private m_dcID As DataColumn
		

		Private m_dcStoreID As DataColumn
		

		Private m_dcBatchNumber As DataColumn
		

		Private m_dcClosingTime As DataColumn
		

		Private m_dcJournal As DataColumn
		

		Private m_dcDBTimeStamp As DataColumn
		

		''' <summary>
		''' Looks up each column by name in the existing collection rather than creating it. The
		''' dataset calls this after loading, cloning or removing tables, and a name that is not
		''' found leaves its field Nothing.
		''' </summary>
		Friend Sub InitVars()
			m_dcID = MyBase.Columns("ID")
			m_dcStoreID = MyBase.Columns("StoreID")
			m_dcBatchNumber = MyBase.Columns("BatchNumber")
			m_dcClosingTime = MyBase.Columns("ClosingTime")
			m_dcJournal = MyBase.Columns("Journal")
			m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
		End Sub
		

		''' <summary>
		''' Builds the schema from scratch: ID, StoreID and BatchNumber as Int32 and ClosingTime as
		''' DateTime, all non-null, then two nullable Byte() columns, added in this order so their
		''' ordinals are 0 to 5.
		''' </summary>
		Private Sub InitClass()
			m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			m_dcID.AllowDBNull = false
			MyBase.Columns.Add(m_dcID)
			m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			m_dcStoreID.AllowDBNull = false
			MyBase.Columns.Add(m_dcStoreID)
			m_dcBatchNumber = New DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			m_dcBatchNumber.AllowDBNull = false
			MyBase.Columns.Add(m_dcBatchNumber)
			m_dcClosingTime = New DataColumn("ClosingTime", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
			m_dcClosingTime.AllowDBNull = false
			MyBase.Columns.Add(m_dcClosingTime)
			' Journal and DBTimeStamp are the only columns that allow DBNull, which is why only
			' they get null helpers on the row.
			m_dcJournal = New DataColumn("Journal", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
			m_dcJournal.AllowDBNull = true
			MyBase.Columns.Add(m_dcJournal)
			m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
			m_dcDBTimeStamp.AllowDBNull = true
			MyBase.Columns.Add(m_dcDBTimeStamp)
		End Sub
		
		''' <summary>
		''' NewRow goes through NewRowFromBuilder, so the result is already a clsDrOldJournal and
		''' the cast holds; the row stays detached until it is added to Rows.
		''' </summary>
		Public Function NewOldJournalRow() As clsDrOldJournal
			Return CType(MyBase.NewRow,clsDrOldJournal)
		End Function
		
        ''' <summary>
        ''' The base table calls this whenever it creates a row, so every row it holds is of the
        ''' typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrOldJournal(builder)
        End Function
		
		''' <summary>
		''' Tells the base table which row class to expect, matching what NewRowFromBuilder
		''' produces.
		''' </summary>
		Protected Overrides Function GetRowType() As Type
			Return GetType(clsDrOldJournal)
		End Function
		
		Public Event OldJournalRowChanging As OldJournalRowChangeEventHandler
		

		Public Event OldJournalRowChanged As OldJournalRowChangeEventHandler
		

		Public Event OldJournalRowDeleting As OldJournalRowChangeEventHandler
		

		Public Event OldJournalRowDeleted As OldJournalRowChangeEventHandler
		

		''' <summary>
		''' Each of these overrides lets the base class raise its untyped event first, then raises
		''' the typed event with the same action; the cast of e.Row holds because all rows come from
		''' NewRowFromBuilder.
		''' </summary>
		Protected Overrides Overloads Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
            RaiseEvent OldJournalRowChanged(Me, New clsDtOldJournalRowChangeEventArgs(CType(e.Row, clsDrOldJournal), e.Action))
		End Sub
		
		Protected Overrides Overloads Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
            RaiseEvent OldJournalRowChanging(Me, New clsDtOldJournalRowChangeEventArgs(CType(e.Row, clsDrOldJournal), e.Action))
		End Sub
		
		Protected Overrides Overloads Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
            RaiseEvent OldJournalRowDeleted(Me, New clsDtOldJournalRowChangeEventArgs(CType(e.Row, clsDrOldJournal), e.Action))
		End Sub
		
		Protected Overrides Overloads Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
            RaiseEvent OldJournalRowDeleting(Me, New clsDtOldJournalRowChangeEventArgs(CType(e.Row, clsDrOldJournal), e.Action))
		End Sub
		
		''' <summary>
		''' Rows.Remove drops the row outright instead of marking it Deleted, so nothing is left for
		''' a later update to send.
		''' </summary>
		Public Sub RemoveOldJournalRow(ByVal row As clsDrOldJournal)
			MyBase.Rows.Remove(row)
		End Sub
		
		Public Delegate Sub OldJournalRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbOldJournal.clsDtOldJournalRowChangeEventArgs)
		
    End Class
	
	'''<summary>
	'''Represents strongly typed DataRow class.
	'''</summary>
	Friend Class clsDrOldJournal
		Inherits DataRow
		
        ''' <summary>
        ''' The owning table, captured once at construction; every property accessor goes through it
        ''' to find its column.
        ''' </summary>
        Private m_dtOldJournal As clsDtOldJournal
		
		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
            ' The base constructor has already attached the row to the table that supplied the
            ' builder, so this cast yields that table.
            m_dtOldJournal = CType(Me.Table, clsDtOldJournal)
		End Sub
		
		Public Property ID() As Integer
			Get
				' The non-null columns use a plain CType with no StrongTypingException wrapper, so
				' reading a value that was never assigned raises the cast failure directly.
				Return CType(Me(m_dtOldJournal.IDColumn),Int32)
			End Get
			Set
				Me(m_dtOldJournal.IDColumn) = value
			End Set
		End Property
		
		Public Property StoreID() As Integer
			Get
				Return CType(Me(m_dtOldJournal.StoreIDColumn),Int32)
			End Get
			Set
				Me(m_dtOldJournal.StoreIDColumn) = value
			End Set
		End Property
		
		Public Property BatchNumber() As Integer
			Get
				Return CType(Me(m_dtOldJournal.BatchNumberColumn),Int32)
			End Get
			Set
				Me(m_dtOldJournal.BatchNumberColumn) = value
			End Set
		End Property
		
		Public Property ClosingTime() As Date
			Get
				Return CType(Me(m_dtOldJournal.ClosingTimeColumn),Date)
			End Get
			Set
				Me(m_dtOldJournal.ClosingTimeColumn) = value
			End Set
		End Property
		
		Public Property Journal() As Byte()
			Get
				' DBNull cannot be cast to Byte(), so a null cell makes CType throw
				' InvalidCastException, which is rethrown as StrongTypingException with the
				' original as its inner exception; call IsJournalNull first to avoid this.
				Try 
					Return CType(Me(m_dtOldJournal.JournalColumn),Byte())
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'Journal' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(m_dtOldJournal.JournalColumn) = value
			End Set
		End Property
		
		Public Function IsJournalNull() As Boolean
			Return (Me.IsNull(m_dtOldJournal.JournalColumn))
		End Function
		
		Public Sub SetJournalNull()
			' Writing DBNull is accepted only because this column has AllowDBNull set to true.
			Me(m_dtOldJournal.JournalColumn) = System.Convert.DBNull
		End Sub
		
		Public Property DBTimeStamp() As Byte()
			Get
				' Same null handling as Journal; check IsDBTimeStampNull before reading.
				Try 
					Return CType(Me(m_dtOldJournal.DBTimeStampColumn),Byte())
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(m_dtOldJournal.DBTimeStampColumn) = value
			End Set
		End Property
		
		Public Function IsDBTimeStampNull() As Boolean
			Return (Me.IsNull(m_dtOldJournal.DBTimeStampColumn))
		End Function
		
		Public Sub SetDBTimeStampNull()
			Me(m_dtOldJournal.DBTimeStampColumn) = System.Convert.DBNull
		End Sub
		
	End Class
	
	'''<summary>
	'''Row event argument class
	'''</summary>
	Friend Class clsDtOldJournalRowChangeEventArgs
		Inherits EventArgs
		
		''' <summary>
		''' The row and the action are fixed at construction and exposed only through read-only
		''' properties.
		''' </summary>
		Private eventRow As clsDrOldJournal
		
		Private eventAction As DataRowAction
		
		Public Sub New(ByVal row As clsDrOldJournal, ByVal action As DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row() As clsDrOldJournal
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
