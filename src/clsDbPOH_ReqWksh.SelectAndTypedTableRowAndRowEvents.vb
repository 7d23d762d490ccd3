' Filters an in-memory table by turning SQL parameters into a DataTable.Select expression, and
' defines the typed table, typed row and event-argument classes that hold that data. The table
' class builds nine non-nullable columns in InitClass and caches each in a field. InitVars
' re-reads those fields by column name after cloning or deserialization, and each typed row
' property reads and writes through the cached column of its owning table. Row change and delete
' notifications from the base DataTable are raised again as typed events that carry the typed row
' and its action. LookupDataTableFromTable copies matching rows into a new table and leaves
' dtTable unchanged.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbPOH_ReqWksh
#Region "Data Table Lookup Method"
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtPOH_ReqWksh, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOH_ReqWksh
		' This method filters the class data table for rows with matching values for 
		' each parameter in aspParams.

		' Get filtered rows from class data table
		Dim arDr As clsDrPOH_ReqWksh()
		Dim dr As clsDrPOH_ReqWksh
		Dim dt As clsDtPOH_ReqWksh

		' Build Select statement used to filter data table
		Dim aWhereParts As New Generic.List(Of String)
		Dim sqlParm As SqlClient.SqlParameter
		Dim dtex As Threading.ThreadAbortException

		Try
			dt = New clsDtPOH_ReqWksh
			For Each sqlParm In aspParams
				' This check must run before any Substring(1), which assumes the first character
				' is the "@" being dropped.
				If Not sqlParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParm.ParameterName)
				ElseIf TypeOf sqlParm.Value Is String Then
					' Doubling single quotes keeps a value such as O'Neil inside the quoted
					' literal instead of ending it early.
					aWhereParts.Add(sqlParm.ParameterName.Substring(1) & " = '" & CType(sqlParm.Value, String).Replace("'", "''") & "'")
				ElseIf TypeOf sqlParm.Value Is Boolean Then
					' A Boolean becomes the quoted text 'True' or 'False', which Select compares
					' against the column's value.
					aWhereParts.Add(sqlParm.ParameterName.Substring(1) & " = '" & CType(CType(sqlParm.Value, Boolean), String) & "'")
				ElseIf TypeOf sqlParm.Value Is DateTime Then
					' The invariant culture provider fixes the date text inside the #...# literal,
					' so it does not depend on the current culture's day and month order.
					aWhereParts.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sqlParm.ParameterName.Substring(1) & " = #{0}#", sqlParm.Value))
				ElseIf IsNumeric(sqlParm.Value) Then
					' Strings were already handled above, so this branch gets numeric types. The
					' invariant format keeps a period as the decimal mark, so Quantity 2.5 stays
					' "Quantity = 2.5" under a comma-decimal culture.
					aWhereParts.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sqlParm.ParameterName.Substring(1) & " = {0}", sqlParm.Value))
				Else
					' Any other value type, such as DBNull or a Guid, stops the lookup here, and
					' the catch below wraps this exception.
					Throw New ApplicationException("Cannot select by data type '" & sqlParm.Value.GetType.ToString & "' on field [" & sqlParm.ParameterName.Substring(1) & "]")
				End If
			Next sqlParm

			' Get filtered rows from class data table
			arDr = dtTable.Select(String.Join(" AND ", aWhereParts.ToArray))
			' Select returns an array even when no row matches, so an empty result simply imports
			' nothing.
			If Not arDr Is Nothing Then
				For Each dr In arDr
					' ImportRow copies the row's values and row state into dt, which has the same
					' column names. The source row stays in dtTable.
					dt.ImportRow(dr)
				Next dr
			End If
		Catch taex As Threading.ThreadAbortException
			dtex = taex
			' A thread abort is rethrown unchanged so the general handler below does not wrap it.
			Throw
		Catch ex As Exception
			' Every other failure, including the exceptions thrown in the loop and filter syntax
			' errors from Select, is wrapped with the method and table name, and the original is
			' kept as the inner exception.
			Throw New ApplicationException("clsDbPOH_ReqWksh.LookupDataTableFromTable: Error filtering data in table ""POH_ReqWksh"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

#End Region

#Region "Table Definition"
	''' <summary>
	''' The columns are defined in code here rather than read from a schema, so their names and
	''' types must match what callers filter on and what AddPOH_ReqWkshRow passes in.
	''' </summary>
	Friend Class clsDtPOH_ReqWksh
		Inherits TypedTableBase(Of clsDrPOH_ReqWksh)

		''' <summary>
		''' These cached columns are set by InitClass in the default constructor or by InitVars
		''' later. They stay Nothing after the copy constructor.
		''' </summary>
		Private m_dcID As DataColumn
		Private m_dcBatchID As DataColumn
		Private m_dcItemID As DataColumn
		Private m_dcDocType As DataColumn
		Private m_dcPartnerID As DataColumn
		Private m_dcQuantity As DataColumn
		Private m_dcDetail As DataColumn
		Private m_dcUserID As DataColumn
		Private m_dcLastUpdated As DataColumn

		Public Sub New()
			TableName = "POH_ReqWksh"
			' BeginInit and EndInit bracket the column creation in InitClass.
			BeginInit()
			InitClass()
			EndInit()
		End Sub

		''' <summary>
		''' Copies only table-level settings, and copies case sensitivity, locale and namespace only
		''' when they differ from the owning DataSet. It reads table.DataSet, so the source table
		''' must belong to a DataSet. No columns are added here.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			TableName = table.TableName
			If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then CaseSensitive = table.CaseSensitive
			If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Locale = table.Locale
			If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace
			Prefix = table.Prefix
			MinimumCapacity = table.MinimumCapacity
		End Sub

		''' <summary>
		''' The base constructor restores columns from the serialized data, and InitVars then binds
		''' the cached fields to them by name.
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

		Public ReadOnly Property BatchIDColumn() As DataColumn
			Get
				Return m_dcBatchID
			End Get
		End Property

		Public ReadOnly Property ItemIDColumn() As DataColumn
			Get
				Return m_dcItemID
			End Get
		End Property

		Public ReadOnly Property DocTypeColumn() As DataColumn
			Get
				Return m_dcDocType
			End Get
		End Property

		Public ReadOnly Property PartnerIDColumn() As DataColumn
			Get
				Return m_dcPartnerID
			End Get
		End Property

		Public ReadOnly Property QuantityColumn() As DataColumn
			Get
				Return m_dcQuantity
			End Get
		End Property

		Public ReadOnly Property DetailColumn() As DataColumn
			Get
				Return m_dcDetail
			End Get
		End Property

		Public ReadOnly Property UserIDColumn() As DataColumn
			Get
				Return m_dcUserID
			End Get
		End Property

		Public ReadOnly Property LastUpdatedColumn() As DataColumn
			Get
				Return m_dcLastUpdated
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return Rows.Count
			End Get
		End Property

		''' <summary>
		''' Rows raises its own exception for an index out of range. The cast holds because
		''' NewRowFromBuilder creates every row as clsDrPOH_ReqWksh.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrPOH_ReqWksh
			Get
				Return CType(Rows(index), clsDrPOH_ReqWksh)
			End Get
		End Property

		Public Event POH_ReqWkshRowChanging As POH_ReqWkshRowChangeEventHandler

		Public Event POH_ReqWkshRowChanged As POH_ReqWkshRowChangeEventHandler

		Public Event POH_ReqWkshRowDeleting As POH_ReqWkshRowChangeEventHandler

		Public Event POH_ReqWkshRowDeleted As POH_ReqWkshRowChangeEventHandler

		Public Overloads Sub AddPOH_ReqWkshRow(ByVal row As clsDrPOH_ReqWksh)
			Rows.Add(row)
		End Sub

		Public Overloads Function AddPOH_ReqWkshRow(ByVal ID As Integer, ByVal BatchID As Integer, ByVal ItemID As Integer, ByVal DocType As Integer, ByVal PartnerID As Integer, ByVal Quantity As Double, ByVal Detail As String, ByVal UserID As Integer, ByVal LastUpdated As Date) As clsDrPOH_ReqWksh
			Dim rowclsDrPOH_ReqWksh As clsDrPOH_ReqWksh = CType(NewRow, clsDrPOH_ReqWksh)
			' The array order must match the order in which InitClass adds columns, because
			' ItemArray assigns values by position.
			Dim columnValuesArray() As Object = New Object() {ID, BatchID, ItemID, DocType, PartnerID, Quantity, Detail, UserID, LastUpdated}
			rowclsDrPOH_ReqWksh.ItemArray = columnValuesArray
			' Adding the row raises the typed RowChanging and RowChanged events through the
			' overrides below.
			Rows.Add(rowclsDrPOH_ReqWksh)
			Return rowclsDrPOH_ReqWksh
		End Function

		Public Overrides Function Clone() As DataTable
			' The base Clone builds the new table through CreateInstance, so the cast to the typed
			' class succeeds. InitVars then points the clone's cached fields at its own columns by
			' name.
			Dim cln As clsDtPOH_ReqWksh = CType(MyBase.Clone, clsDtPOH_ReqWksh)
			cln.InitVars()
			Return cln
		End Function

		''' <summary>
		''' Returning the typed class lets base operations that create a table, such as Clone,
		''' produce clsDtPOH_ReqWksh.
		''' </summary>
		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDtPOH_ReqWksh
		End Function

		''' <summary>
		''' Lookup is by name, so a column that is missing or renamed leaves its field set to
		''' Nothing.
		''' </summary>
		Friend Sub InitVars()
			m_dcID = Columns("ID")
			m_dcBatchID = Columns("BatchID")
			m_dcItemID = Columns("ItemID")
			m_dcDocType = Columns("DocType")
			m_dcPartnerID = Columns("PartnerID")
			m_dcQuantity = Columns("Quantity")
			m_dcDetail = Columns("Detail")
			m_dcUserID = Columns("UserID")
			m_dcLastUpdated = Columns("LastUpdated")
		End Sub

		''' <summary>
		''' All nine columns reject DBNull, so a row can be added only after every column has a
		''' value.
		''' </summary>
		Private Sub InitClass()
			m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
			m_dcID.AllowDBNull = False
			Columns.Add(m_dcID)
			m_dcBatchID = New DataColumn("BatchID", GetType(Integer), Nothing, MappingType.Element)
			m_dcBatchID.AllowDBNull = False
			Columns.Add(m_dcBatchID)
			m_dcItemID = New DataColumn("ItemID", GetType(Integer), Nothing, MappingType.Element)
			m_dcItemID.AllowDBNull = False
			Columns.Add(m_dcItemID)
			m_dcDocType = New DataColumn("DocType", GetType(Integer), Nothing, MappingType.Element)
			m_dcDocType.AllowDBNull = False
			Columns.Add(m_dcDocType)
			m_dcPartnerID = New DataColumn("PartnerID", GetType(Integer), Nothing, MappingType.Element)
			m_dcPartnerID.AllowDBNull = False
			Columns.Add(m_dcPartnerID)
			m_dcQuantity = New DataColumn("Quantity", GetType(Double), Nothing, MappingType.Element)
			m_dcQuantity.AllowDBNull = False
			Columns.Add(m_dcQuantity)
			m_dcDetail = New DataColumn("Detail", GetType(String), Nothing, MappingType.Element)
			m_dcDetail.AllowDBNull = False
			Columns.Add(m_dcDetail)
			m_dcUserID = New DataColumn("UserID", GetType(Integer), Nothing, MappingType.Element)
			m_dcUserID.AllowDBNull = False
			Columns.Add(m_dcUserID)
			m_dcLastUpdated = New DataColumn("LastUpdated", GetType(DateTime), Nothing, MappingType.Element)
			m_dcLastUpdated.AllowDBNull = False
			Columns.Add(m_dcLastUpdated)
		End Sub

		Public Function NewPOH_ReqWkshRow() As clsDrPOH_ReqWksh
			Return CType(NewRow, clsDrPOH_ReqWksh)
		End Function

		''' <summary>
		''' The base NewRow calls this method, which is why every row in this table is a
		''' clsDrPOH_ReqWksh.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			Return New clsDrPOH_ReqWksh(builder)
		End Function

		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrPOH_ReqWksh)
		End Function

		''' <summary>
		''' The base handler runs first. POH_ReqWkshRowChangedEvent is the delegate field Visual
		''' Basic keeps behind the event, and checking it avoids creating event arguments when
		''' nobody is listening.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			If (Not (POH_ReqWkshRowChangedEvent) Is Nothing) Then
				RaiseEvent POH_ReqWkshRowChanged(Me, New clsDtPOH_ReqWkshRowChangeEventArgs(CType(e.Row, clsDrPOH_ReqWksh), e.Action))
			End If
		End Sub

		''' <summary>
		''' Handlers run before the change is applied, so an exception thrown here stops the change.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (POH_ReqWkshRowChangingEvent) Is Nothing) Then
				RaiseEvent POH_ReqWkshRowChanging(Me, New clsDtPOH_ReqWkshRowChangeEventArgs(CType(e.Row, clsDrPOH_ReqWksh), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (POH_ReqWkshRowDeletedEvent) Is Nothing) Then
				RaiseEvent POH_ReqWkshRowDeleted(Me, New clsDtPOH_ReqWkshRowChangeEventArgs(CType(e.Row, clsDrPOH_ReqWksh), e.Action))
			End If
		End Sub

		''' <summary>
		''' The row is still readable at this point, while handlers of the Deleted event get a row
		''' whose values are already marked deleted.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (POH_ReqWkshRowDeletingEvent) Is Nothing) Then
				RaiseEvent POH_ReqWkshRowDeleting(Me, New clsDtPOH_ReqWkshRowChangeEventArgs(CType(e.Row, clsDrPOH_ReqWksh), e.Action))
			End If
		End Sub

		Public Sub RemovePOH_ReqWkshRow(ByVal row As clsDrPOH_ReqWksh)
			Rows.Remove(row)
		End Sub

		Public Delegate Sub POH_ReqWkshRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPOH_ReqWkshRowChangeEventArgs)
	End Class

#End Region

#Region "DataRow Definition"
	''' <summary>
	''' Typed wrapper that exposes each column as a strongly typed property.
	''' </summary>
	Friend Class clsDrPOH_ReqWksh
		Inherits DataRow

		''' <summary>
		''' The owning table, cached when the row is built so each property can reach its column
		''' without a lookup.
		''' </summary>
		Private m_dtPOH_ReqWksh As clsDtPOH_ReqWksh

		''' <summary>
		''' MyBase.New links the row to its table, which is why Me.Table can be cast right after it.
		''' </summary>
		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			'---- set reference to parent data table
			m_dtPOH_ReqWksh = CType(Me.Table, clsDtPOH_ReqWksh)
		End Sub

		Public Property ID() As Integer
			Get
				' The conversion throws if the field holds DBNull, which can happen on a new row
				' before a value is assigned.
				Return CType(Me(m_dtPOH_ReqWksh.IDColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(m_dtPOH_ReqWksh.IDColumn) = Value
			End Set
		End Property

		Public Property BatchID() As Integer
			Get
				Return CType(Me(m_dtPOH_ReqWksh.BatchIDColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(m_dtPOH_ReqWksh.BatchIDColumn) = Value
			End Set
		End Property

		Public Property ItemID() As Integer
			Get
				Return CType(Me(m_dtPOH_ReqWksh.ItemIDColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(m_dtPOH_ReqWksh.ItemIDColumn) = Value
			End Set
		End Property

		Public Property DocType() As Integer
			Get
				Return CType(Me(m_dtPOH_ReqWksh.DocTypeColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(m_dtPOH_ReqWksh.DocTypeColumn) = Value
			End Set
		End Property

		Public Property PartnerID() As Integer
			Get
				Return CType(Me(m_dtPOH_ReqWksh.PartnerIDColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(m_dtPOH_ReqWksh.PartnerIDColumn) = Value
			End Set
		End Property

		Public Property Quantity() As Double
			Get
				Return CType(Me(m_dtPOH_ReqWksh.QuantityColumn), Double)
			End Get
			Set(ByVal Value As Double)
				Me(m_dtPOH_ReqWksh.QuantityColumn) = Value
			End Set
		End Property

		Public Property Detail() As String
			Get
				' Detail rejects null, so a Detail set to Nothing fails at this column as well.
				Return CType(Me(m_dtPOH_ReqWksh.DetailColumn), String)
			End Get
			Set(ByVal Value As String)
				Me(m_dtPOH_ReqWksh.DetailColumn) = Value
			End Set
		End Property

		Public Property UserID() As Integer
			Get
				Return CType(Me(m_dtPOH_ReqWksh.UserIDColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(m_dtPOH_ReqWksh.UserIDColumn) = Value
			End Set
		End Property

		Public Property LastUpdated() As Date
			Get
				' The column is declared as DateTime, which is the same type as Date, so this cast
				' is a direct conversion.
				Return CType(Me(m_dtPOH_ReqWksh.LastUpdatedColumn), Date)
			End Get
			Set(ByVal Value As Date)
				Me(m_dtPOH_ReqWksh.LastUpdatedColumn) = Value
			End Set
		End Property

	End Class

#End Region

#Region "RowChanged Event Arguments"
	''' <summary>
	''' Carries the typed row and its DataRowAction to the handlers of the four typed table events.
	''' </summary>
	Friend Class clsDtPOH_ReqWkshRowChangeEventArgs
		Inherits EventArgs

		Private eventRow As clsDrPOH_ReqWksh
		Private eventAction As DataRowAction

		Public Sub New(ByVal row As clsDrPOH_ReqWksh, ByVal action As DataRowAction)
			eventRow = row
			eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDrPOH_ReqWksh
			Get
				Return eventRow
			End Get
		End Property

		Public ReadOnly Property Action() As DataRowAction
			Get
				Return eventAction
			End Get
		End Property
	End Class

#End Region

End Class
