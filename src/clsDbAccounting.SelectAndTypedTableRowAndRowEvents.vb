' Provides a strongly typed in-memory Accounting table, its row type and typed row-change event
' arguments, plus a helper that filters such a table by name/value pairs. LookupDataTableFromTable
' turns each SqlParameter into a DataTable expression clause, joins the clauses with AND, and
' copies the matching rows into a new clsDtAccounting. The table creates its ten columns in
' InitClass and caches them in fields. Each row reads those fields through the table reference it
' captures when built, so the fields must be bound before any typed property is used. InitVars
' re-binds them after cloning or deserialization. DataTable row change and delete notifications
' are raised again as typed events.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccounting

	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDbAccounting.clsDtAccounting, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccounting.clsDtAccounting
		Dim drFound As clsDbAccounting.clsDrAccounting()
		Dim drItem As clsDbAccounting.clsDrAccounting
		Dim dtReturn As clsDbAccounting.clsDtAccounting
		Dim lsFilterList As New List(Of String)

		Try
			dtReturn = New clsDbAccounting.clsDtAccounting
			For Each spParam As SqlParameter In aspParams
				' Substring(1) strips the first character, so a name without '@' would lose a real
				' letter of the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					' Embedded single quotes are doubled so the value cannot end the quoted
					' literal early.
					lsFilterList.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' The Boolean is written as its string form in quotes, for example "Flag =
					' 'True'".
					lsFilterList.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					' Dates need # delimiters in DataTable expressions, and the invariant format
					' keeps the day and month order independent of the current culture.
					lsFilterList.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf (IsNumeric(spParam.Value)) Then
					' Strings are matched above, so this branch sees numeric types only. The
					' invariant format writes 1.5 rather than "1,5", which the expression parser
					' would split.
					lsFilterList.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					' Byte arrays such as DBTimeStamp values land here. A Nothing value also
					' reaches this line, and its GetType call raises a NullReferenceException that
					' the outer Catch wraps.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' An unknown column name or a type mismatch in the filter throws here and is wrapped
			' below.
			drFound = dtTable.Select(String.Join(" AND ", lsFilterList.ToArray))
			If Not (drFound Is Nothing) Then
				For Each drItem In drFound
					' ImportRow copies the values and row state into dtReturn instead of moving
					' the row out of dtTable.
					dtReturn.ImportRow(drItem)
				Next
			End If

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it is not hidden inside an
			' ApplicationException.
			Throw

		Catch ex As Exception
			' Every other failure is wrapped with the method and table name, and the original is
			' kept as the inner exception.
			Throw New ApplicationException("clsDbAccounting.LookupDataTableFromTable: Error filtering data in table ""Accounting"": " & ex.Message, ex)

		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' A typed table whose rows are clsDrAccounting, with one accessor per column and typed change
	''' events.
	''' </summary>
	Friend Class clsDtAccounting
		Inherits TypedTableBase(Of clsDbAccounting.clsDrAccounting)

		''' <summary>
		''' These column caches stay Nothing until InitClass or InitVars runs. The row properties
		''' dereference them.
		''' </summary>
		Private m_dcID As DataColumn
		Private m_dcTableName As DataColumn
		Private m_dcFieldName As DataColumn
		Private m_dcDetailID As DataColumn
		Private m_dcDescription As DataColumn
		Private m_dcDebitAccount As DataColumn
		Private m_dcCreditAccount As DataColumn
		Private m_dcDBTimeStamp As DataColumn
		Private m_dcStoreID As DataColumn
		Private m_dcDisplayPosition As DataColumn

		Public Event AccountingRowChanging As AccountingRowChangeEventHandler
		Public Event AccountingRowChanged As AccountingRowChangeEventHandler
		Public Event AccountingRowDeleting As AccountingRowChangeEventHandler
		Public Event AccountingRowDeleted As AccountingRowChangeEventHandler

		''' <summary>
		''' Handlers receive the row already cast to clsDrAccounting together with the
		''' DataRowAction.
		''' </summary>
		Public Delegate Sub AccountingRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbAccounting.clsDtAccountingRowChangeEventArgs)

		''' <summary>
		''' Builds the schema from scratch. BeginInit and EndInit bracket the column setup.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = "Accounting"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Copies table-level settings from another table and overrides case sensitivity, locale
		''' and namespace only where they differ from that table's DataSet. The table must belong to
		''' a DataSet. No columns are created here, so the column fields stay Nothing until InitVars
		''' runs.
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
		''' The base constructor restores the columns from serialized data, and InitVars then binds
		''' the fields to them by name.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return m_dcID
			End Get
		End Property

		Public ReadOnly Property TableNameColumn() As DataColumn
			Get
				Return m_dcTableName
			End Get
		End Property

		Public ReadOnly Property FieldNameColumn() As DataColumn
			Get
				Return m_dcFieldName
			End Get
		End Property

		Public ReadOnly Property DetailIDColumn() As DataColumn
			Get
				Return m_dcDetailID
			End Get
		End Property

		Public ReadOnly Property DescriptionColumn() As DataColumn
			Get
				Return m_dcDescription
			End Get
		End Property

		Public ReadOnly Property DebitAccountColumn() As DataColumn
			Get
				Return m_dcDebitAccount
			End Get
		End Property

		Public ReadOnly Property CreditAccountColumn() As DataColumn
			Get
				Return m_dcCreditAccount
			End Get
		End Property

		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return m_dcDBTimeStamp
			End Get
		End Property

		Public ReadOnly Property StoreIDColumn() As DataColumn
			Get
				Return m_dcStoreID
			End Get
		End Property

		Public ReadOnly Property DisplayPositionColumn() As DataColumn
			Get
				Return m_dcDisplayPosition
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

		''' <summary>
		''' The cast holds because NewRowFromBuilder makes every row a clsDrAccounting. An
		''' out-of-range index throws from Rows.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDbAccounting.clsDrAccounting
			Get
				Return CType(Me.Rows(index), clsDbAccounting.clsDrAccounting)
			End Get
		End Property

		Public Overloads Sub AddAccountingRow(ByVal row As clsDbAccounting.clsDrAccounting)
			Me.Rows.Add(row)
		End Sub

		Public Overloads Function AddAccountingRow(ByVal ID As Integer, ByVal TableName As String, ByVal FieldName As String, ByVal DetailID As Integer, ByVal Description As String, ByVal DebitAccount As String, ByVal CreditAccount As String, ByVal StoreID As Integer, ByVal DisplayPosition As Integer) As clsDbAccounting.clsDrAccounting
			Dim drAccounting As clsDbAccounting.clsDrAccounting = CType(Me.NewRow, clsDbAccounting.clsDrAccounting)
			' The order must match the column order in InitClass. The DBTimeStamp slot is Nothing,
			' which leaves that nullable column at its default of DBNull.
			Dim aoValues() As Object = New Object() {ID, TableName, FieldName, DetailID, Description, DebitAccount, CreditAccount, Nothing, StoreID, DisplayPosition}
			drAccounting.ItemArray = aoValues
			' Adding the row raises the Changing and Changed events with the Add action.
			Me.Rows.Add(drAccounting)
			Return drAccounting
		End Function

		Public Overrides Function Clone() As DataTable
			Dim dtClone As clsDbAccounting.clsDtAccounting = CType(MyBase.Clone, clsDbAccounting.clsDtAccounting)
			' Re-binds the cached column fields to the clone's own columns, so typed access on the
			' clone does not read the source table's DataColumn objects.
			dtClone.InitVars()
			Return dtClone
		End Function

		''' <summary>
		''' Base operations such as Clone call this so the copies they make are typed tables.
		''' </summary>
		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDbAccounting.clsDtAccounting()
		End Function

		''' <summary>
		''' Finds the columns by name, so a column that is absent leaves its field Nothing.
		''' </summary>
		Friend Sub InitVars()
			m_dcID = Me.Columns("ID")
			m_dcTableName = Me.Columns("TableName")
			m_dcFieldName = Me.Columns("FieldName")
			m_dcDetailID = Me.Columns("DetailID")
			m_dcDescription = Me.Columns("Description")
			m_dcDebitAccount = Me.Columns("DebitAccount")
			m_dcCreditAccount = Me.Columns("CreditAccount")
			m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
			m_dcStoreID = Me.Columns("StoreID")
			m_dcDisplayPosition = Me.Columns("DisplayPosition")
		End Sub

		''' <summary>
		''' The add order fixes ItemArray positions as ID, TableName, FieldName, DetailID,
		''' Description, DebitAccount, CreditAccount, DBTimeStamp, StoreID, DisplayPosition.
		''' </summary>
		Private Sub InitClass()
			m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
			m_dcID.AllowDBNull = False
			Me.Columns.Add(m_dcID)
			m_dcTableName = New DataColumn("TableName", GetType(String), Nothing, MappingType.Element)
			m_dcTableName.AllowDBNull = False
			Me.Columns.Add(m_dcTableName)
			m_dcFieldName = New DataColumn("FieldName", GetType(String), Nothing, MappingType.Element)
			m_dcFieldName.AllowDBNull = False
			Me.Columns.Add(m_dcFieldName)
			m_dcDetailID = New DataColumn("DetailID", GetType(Integer), Nothing, MappingType.Element)
			m_dcDetailID.AllowDBNull = False
			Me.Columns.Add(m_dcDetailID)
			m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
			m_dcDescription.AllowDBNull = False
			Me.Columns.Add(m_dcDescription)
			m_dcDebitAccount = New DataColumn("DebitAccount", GetType(String), Nothing, MappingType.Element)
			' Only DebitAccount, CreditAccount and DBTimeStamp accept DBNull. Each has an
			' Is...Null and Set...Null pair on the row.
			m_dcDebitAccount.AllowDBNull = True
			Me.Columns.Add(m_dcDebitAccount)
			m_dcCreditAccount = New DataColumn("CreditAccount", GetType(String), Nothing, MappingType.Element)
			m_dcCreditAccount.AllowDBNull = True
			Me.Columns.Add(m_dcCreditAccount)
			m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
			m_dcDBTimeStamp.AllowDBNull = True
			Me.Columns.Add(m_dcDBTimeStamp)
			m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
			m_dcStoreID.AllowDBNull = False
			Me.Columns.Add(m_dcStoreID)
			m_dcDisplayPosition = New DataColumn("DisplayPosition", GetType(Integer), Nothing, MappingType.Element)
			m_dcDisplayPosition.AllowDBNull = False
			Me.Columns.Add(m_dcDisplayPosition)
		End Sub

		Public Function NewAccountingRow() As clsDbAccounting.clsDrAccounting
			Return CType(Me.NewRow, clsDbAccounting.clsDrAccounting)
		End Function

		''' <summary>
		''' Makes NewRow, ImportRow and loading create clsDrAccounting instances, which every cast
		''' to that type in this class relies on.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			Return New clsDbAccounting.clsDrAccounting(builder)
		End Function

		Protected Overrides Function GetRowType() As Type
			Return GetType(clsDbAccounting.clsDrAccounting)
		End Function

		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			' The check skips building the event arguments when no handler is attached. The base
			' handler runs first.
			If Not (AccountingRowChangedEvent Is Nothing) Then
				RaiseEvent AccountingRowChanged(Me, New clsDbAccounting.clsDtAccountingRowChangeEventArgs(CType(e.Row, clsDbAccounting.clsDrAccounting), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			' An exception thrown by a handler propagates out of the operation that caused the
			' change, so that change does not complete.
			If Not (AccountingRowChangingEvent Is Nothing) Then
				RaiseEvent AccountingRowChanging(Me, New clsDbAccounting.clsDtAccountingRowChangeEventArgs(CType(e.Row, clsDbAccounting.clsDrAccounting), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			' By this point the row is in the Deleted state, so reading its values through the
			' typed properties throws.
			If Not (AccountingRowDeletedEvent Is Nothing) Then
				RaiseEvent AccountingRowDeleted(Me, New clsDbAccounting.clsDtAccountingRowChangeEventArgs(CType(e.Row, clsDbAccounting.clsDrAccounting), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			' Raised before the delete takes effect, while the row's current values can still be
			' read.
			If Not (AccountingRowDeletingEvent Is Nothing) Then
				RaiseEvent AccountingRowDeleting(Me, New clsDbAccounting.clsDtAccountingRowChangeEventArgs(CType(e.Row, clsDbAccounting.clsDrAccounting), e.Action))
			End If
		End Sub

		Public Sub RemoveAccountingRow(ByVal row As clsDbAccounting.clsDrAccounting)
			' Rows.Remove takes the row out of the collection entirely. Unlike DataRow.Delete, it
			' leaves no Deleted row behind for a later update.
			Me.Rows.Remove(row)
		End Sub

	End Class

	''' <summary>
	''' A typed row whose properties read and write columns through the owning table's cached column
	''' fields.
	''' </summary>
	Friend Class clsDrAccounting
		Inherits DataRow

		Private m_dtAccounting As clsDbAccounting.clsDtAccounting

		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			' The table reference is fixed at construction, so the getters depend on that table's
			' column fields being bound.
			m_dtAccounting = CType(Me.Table, clsDbAccounting.clsDtAccounting)
		End Sub

		Public Property ID() As Integer
			Get
				' Getters for non-nullable columns do not catch, so reading a DBNull value, such
				' as on a fresh row not yet filled, raises an InvalidCastException from CInt.
				Return CInt(Me(m_dtAccounting.IDColumn))
			End Get
			Set(ByVal value As Integer)
				Me(m_dtAccounting.IDColumn) = value
			End Set
		End Property

		Public Property TableName() As String
			Get
				Return CStr(Me(m_dtAccounting.TableNameColumn))
			End Get
			Set(ByVal value As String)
				Me(m_dtAccounting.TableNameColumn) = value
			End Set
		End Property

		Public Property FieldName() As String
			Get
				Return CStr(Me(m_dtAccounting.FieldNameColumn))
			End Get
			Set(ByVal value As String)
				Me(m_dtAccounting.FieldNameColumn) = value
			End Set
		End Property

		Public Property DetailID() As Integer
			Get
				Return CInt(Me(m_dtAccounting.DetailIDColumn))
			End Get
			Set(ByVal value As Integer)
				Me(m_dtAccounting.DetailIDColumn) = value
			End Set
		End Property

		Public Property Description() As String
			Get
				Return CStr(Me(m_dtAccounting.DescriptionColumn))
			End Get
			Set(ByVal value As String)
				Me(m_dtAccounting.DescriptionColumn) = value
			End Set
		End Property

		Public Property DebitAccount() As String
			Get
				Try
					' CStr fails on DBNull with an InvalidCastException, which is converted to a
					' StrongTypingException. Call IsDebitAccountNull first to avoid it.
					Return CStr(Me(m_dtAccounting.DebitAccountColumn))
				Catch ex As InvalidCastException
					Throw New StrongTypingException("The value for column 'DebitAccount' in table 'dtDataTable' is DBNull.", ex)
				End Try
			End Get
			Set(ByVal value As String)
				Me(m_dtAccounting.DebitAccountColumn) = value
			End Set
		End Property

		Public Function IsDebitAccountNull() As Boolean
			Return Me.IsNull(m_dtAccounting.DebitAccountColumn)
		End Function

		Public Sub SetDebitAccountNull()
			' Convert.DBNull is the value a DataRow uses to mark a field as null.
			Me(m_dtAccounting.DebitAccountColumn) = Convert.DBNull
		End Sub

		Public Property CreditAccount() As String
			Get
				Try
					' Behaves like DebitAccount, so check IsCreditAccountNull before reading.
					Return CStr(Me(m_dtAccounting.CreditAccountColumn))
				Catch ex As InvalidCastException
					Throw New StrongTypingException("The value for column 'CreditAccount' in table 'dtDataTable' is DBNull.", ex)
				End Try
			End Get
			Set(ByVal value As String)
				Me(m_dtAccounting.CreditAccountColumn) = value
			End Set
		End Property

		Public Function IsCreditAccountNull() As Boolean
			Return Me.IsNull(m_dtAccounting.CreditAccountColumn)
		End Function

		Public Sub SetCreditAccountNull()
			Me(m_dtAccounting.CreditAccountColumn) = Convert.DBNull
		End Sub

		Public Property DBTimeStamp() As Byte()
			Get
				Try
					' Returns the stored array itself, as held in the row.
					Return CType(Me(m_dtAccounting.DBTimeStampColumn), Byte())
				Catch ex As InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", ex)
				End Try
			End Get
			Set(ByVal value As Byte())
				Me(m_dtAccounting.DBTimeStampColumn) = value
			End Set
		End Property

		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(m_dtAccounting.DBTimeStampColumn)
		End Function

		Public Sub SetDBTimeStampNull()
			Me(m_dtAccounting.DBTimeStampColumn) = Convert.DBNull
		End Sub

		Public Property StoreID() As Integer
			Get
				' A fresh row holds DBNull here until a value is set, and reading it then fails
				' the CInt conversion.
				Return CInt(Me(m_dtAccounting.StoreIDColumn))
			End Get
			Set(ByVal value As Integer)
				Me(m_dtAccounting.StoreIDColumn) = value
			End Set
		End Property

		Public Property DisplayPosition() As Integer
			Get
				' No catch here, so a DBNull value raises an InvalidCastException from CInt.
				Return CInt(Me(m_dtAccounting.DisplayPositionColumn))
			End Get
			Set(ByVal value As Integer)
				Me(m_dtAccounting.DisplayPositionColumn) = value
			End Set
		End Property

	End Class

	''' <summary>
	''' Carries the typed row and the DataRowAction, for example Add, Change or Delete, to the
	''' table's typed event handlers.
	''' </summary>
	Friend Class clsDtAccountingRowChangeEventArgs
		Inherits EventArgs

		Private eventRow As clsDbAccounting.clsDrAccounting
		Private eventAction As DataRowAction

		Public Sub New(ByVal row As clsDbAccounting.clsDrAccounting, ByVal action As DataRowAction)
			MyBase.New()
			eventRow = row
			eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDbAccounting.clsDrAccounting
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

End Class
