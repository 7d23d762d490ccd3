' Defines a typed DataTable and DataRow pair for the "VisaNetBatch" schema, plus two shared
' helpers that search an in-memory instance of that table. Each helper turns the name and value of
' every SqlParameter into a "column = literal" clause, joins the clauses with AND and runs
' DataTable.Select. One helper returns the first match, and the other copies every match into a
' new table. clsDtVisaNetBatch builds its columns in InitClass and keeps references to them in
' fields, which InitVars rebinds after cloning or deserialization. Row accessors reach those
' fields through the row's cached table, so a column change must be made in InitClass, InitVars,
' AddVisaNetBatchRow and the row properties together.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Globalization

Partial Friend NotInheritable Class clsDbVisaNetBatch

#Region " Shared Helper Methods "

	Friend Overloads Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtVisaNetBatch, ByVal ParamArray aspParams() As SqlParameter) As clsDrVisaNetBatch
		Dim adrResults() As clsDrVisaNetBatch
		Dim asFilters As New List(Of String)

		Try
			' Build filter expression from given parameters
			For Each spParam As SqlParameter In aspParams
				' The name after the '@' is used directly as the column name in the filter, so it
				' must match a column of the table exactly.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					' Single quotes are doubled so that the value stays inside one Select string
					' literal: "O'Neil" becomes 'O''Neil'.
					asFilters.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' CStr on a Boolean gives "True" or "False", which is compared as a quoted
					' literal.
					asFilters.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					' Invariant culture keeps the date text inside #...# in a form the expression
					' parser reads, whatever culture the thread uses.
					asFilters.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' Strings were already taken by the first branch, so this branch sees numeric
					' types. Invariant formatting keeps '.' as the decimal point: 12.5D becomes
					' "ResponseBatchNetDeposit = 12.5" rather than "12,5".
					asFilters.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					' DBNull.Value fails every test above and ends here, so a NULL value cannot be
					' used as a filter condition.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Filter to select the right rows
			adrResults = dtTable.Select(String.Join(" AND ", asFilters.ToArray))

			' If there are no results then return null
			If adrResults Is Nothing OrElse adrResults.Length = 0 Then Return Nothing

			' Else process the returned rows
			Return adrResults(0)

		Catch tae As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so that the general handler below does not wrap
			' them.
			Throw

		Catch ex As Exception
			' Wraps everything, including the validation exceptions thrown above and Select errors
			' such as an unknown column name, keeping the original as the inner exception.
			Throw New System.ApplicationException("clsDbVisaNetBatch.LookupDataRowFromTable: Error filtering data in table ""VisaNetBatch"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Does the same filtering as LookupDataRowFromTable but returns all matches in a new
	''' clsDtVisaNetBatch. When nothing matches, the result is an empty table rather than Nothing.
	''' The source table is left unchanged.
	''' </summary>
	Friend Overloads Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtVisaNetBatch, ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetBatch
		Dim dt As clsDtVisaNetBatch
		Dim adrResults() As clsDrVisaNetBatch
		Dim asFilters As New List(Of String)


		Try
			' Build a new datatable to hold the rows
			dt = New clsDtVisaNetBatch()

			' Build filter expression from given parameters
			For Each spParam As SqlParameter In aspParams
				' This filter builder repeats the one in LookupDataRowFromTable, and the two must
				' change together so that both helpers accept the same parameters.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					asFilters.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					asFilters.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					asFilters.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					asFilters.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Filter to select the right rows
			adrResults = dtTable.Select(String.Join(" AND ", asFilters.ToArray))

			' Process all the rows returned
			If Not adrResults Is Nothing Then
				For Each dr As clsDrVisaNetBatch In adrResults
					' ImportRow copies each row's values and RowState into the new table, so the
					' source rows stay in their own table.
					dt.ImportRow(dr)
				Next

			End If

		Catch tae As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The message names this helper so that its failures can be told apart from those of
			' LookupDataRowFromTable.
			Throw New System.ApplicationException("clsDbVisaNetBatch.LookupDataTableFromTable: Error filtering data in table ""VisaNetBatch"": " & ex.Message, ex)

		End Try

		' Return the found datatable
		Return dt
	End Function

#End Region

#Region " clsDtVisaNetBatch : DataTable "

	''' <summary>
	''' A strongly typed table whose rows are always clsDrVisaNetBatch, because NewRowFromBuilder
	''' creates them. The m_dc fields must point at this instance's own columns, so InitClass sets
	''' them when the table is built and InitVars resets them whenever the columns come from
	''' elsewhere.
	''' </summary>
	Friend Class clsDtVisaNetBatch
		Inherits TypedTableBase(Of clsDrVisaNetBatch)

		' Column variables
		Private m_dcID As DataColumn
		''' <summary>
		''' Each field caches one column so that row accessors do not look the column up by name on
		''' every read.
		''' </summary>
		Private m_dcStoreID As DataColumn
		Private m_dcRequestTerminalNumber As DataColumn
		Private m_dcRequestTransmissionDate As DataColumn
		Private m_dcRequestBatchNumber As DataColumn
		Private m_dcResponseRecordFormat As DataColumn
		Private m_dcResponseApplicationType As DataColumn
		Private m_dcResponseX25RoutingID As DataColumn
		Private m_dcResponseRecordType As DataColumn
		Private m_dcResponseBatchRecordCount As DataColumn
		Private m_dcResponseBatchNetDeposit As DataColumn
		Private m_dcResponseBatchResponseCode As DataColumn
		Private m_dcResponseBatchNumber As DataColumn
		Private m_dcResponseBatchResponseText As DataColumn
		Private m_dcDBTimeStamp As DataColumn

		' Constructors
		Public Sub New()
			MyBase.New()
			' BeginInit and EndInit wrap the creation of the schema so that the table is
			' initialised as a single step.
			With Me
				.TableName = "VisaNetBatch"
				.BeginInit()
				Me.InitClass()
				.EndInit()
			End With
		End Sub

		''' <summary>
		''' Copies only table-level settings from another table, not its columns, so the column
		''' fields stay Nothing until columns are added and InitVars runs. The table passed in must
		''' belong to a DataSet, because its DataSet's settings are read for comparison.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New()
			With Me
				.TableName = table.TableName
				' Case sensitivity, locale and namespace are set here only when the source differs
				' from its DataSet; otherwise the defaults are kept.
				If table.CaseSensitive <> table.DataSet.CaseSensitive Then .CaseSensitive = table.CaseSensitive
				If table.Locale.ToString <> table.DataSet.Locale.ToString Then .Locale = table.Locale
				If table.Namespace <> table.DataSet.Namespace Then .Namespace = table.Namespace
				.Prefix = table.Prefix
				.MinimumCapacity = table.MinimumCapacity
			End With
		End Sub

		''' <summary>
		''' Deserialization restores the columns in the base class; InitVars then binds the fields
		''' to them by name.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

		' ID property
		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property

		' StoreID property
		Public ReadOnly Property StoreIDColumn() As DataColumn
			Get
				Return Me.m_dcStoreID
			End Get
		End Property

		' RequestTerminalNumber property
		Public ReadOnly Property RequestTerminalNumberColumn() As DataColumn
			Get
				Return Me.m_dcRequestTerminalNumber
			End Get
		End Property

		' RequestTransmissionDate property
		Public ReadOnly Property RequestTransmissionDateColumn() As DataColumn
			Get
				Return Me.m_dcRequestTransmissionDate
			End Get
		End Property

		' RequestBatchNumber property
		Public ReadOnly Property RequestBatchNumberColumn() As DataColumn
			Get
				Return Me.m_dcRequestBatchNumber
			End Get
		End Property

		' ResponseRecordFormat property
		Public ReadOnly Property ResponseRecordFormatColumn() As DataColumn
			Get
				Return Me.m_dcResponseRecordFormat
			End Get
		End Property

		' ResponseApplicationType property
		Public ReadOnly Property ResponseApplicationTypeColumn() As DataColumn
			Get
				Return Me.m_dcResponseApplicationType
			End Get
		End Property

		' ResponseX25RoutingID property
		Public ReadOnly Property ResponseX25RoutingIDColumn() As DataColumn
			Get
				Return Me.m_dcResponseX25RoutingID
			End Get
		End Property

		' ResponseRecordType property
		Public ReadOnly Property ResponseRecordTypeColumn() As DataColumn
			Get
				Return Me.m_dcResponseRecordType
			End Get
		End Property

		' ResponseBatchRecordCount property
		Public ReadOnly Property ResponseBatchRecordCountColumn() As DataColumn
			Get
				Return Me.m_dcResponseBatchRecordCount
			End Get
		End Property

		' ResponseBatchNetDeposit property
		Public ReadOnly Property ResponseBatchNetDepositColumn() As DataColumn
			Get
				Return Me.m_dcResponseBatchNetDeposit
			End Get
		End Property

		' ResponseBatchResponseCode property
		Public ReadOnly Property ResponseBatchResponseCodeColumn() As DataColumn
			Get
				Return Me.m_dcResponseBatchResponseCode
			End Get
		End Property

		' ResponseBatchNumber property
		Public ReadOnly Property ResponseBatchNumberColumn() As DataColumn
			Get
				Return Me.m_dcResponseBatchNumber
			End Get
		End Property

		' ResponseBatchResponseText property
		Public ReadOnly Property ResponseBatchResponseTextColumn() As DataColumn
			Get
				Return Me.m_dcResponseBatchResponseText
			End Get
		End Property

		' DBTimeStamp property
		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property

		' Collection count property
		Public ReadOnly Property Count() As Integer
			Get
				' Rows.Count includes rows marked Deleted that have not yet been accepted.
				Return Me.Rows.Count
			End Get
		End Property

		' Item indexer property
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrVisaNetBatch
			Get
				' DirectCast succeeds because every row in this table is created as
				' clsDrVisaNetBatch.
				Return DirectCast(Me.Rows(index), clsDrVisaNetBatch)
			End Get
		End Property

		' DataRow changed events
		Public Event VisaNetBatchRowChanging As VisaNetBatchRowChangeEventHandler
		''' <summary>
		''' Each of these events is raised from the matching On... override below, after the base
		''' handler has run.
		''' </summary>
		Public Event VisaNetBatchRowChanged As VisaNetBatchRowChangeEventHandler
		Public Event VisaNetBatchRowDeleting As VisaNetBatchRowChangeEventHandler
		Public Event VisaNetBatchRowDeleted As VisaNetBatchRowChangeEventHandler

		' Add DataRow to Typed DataTable
		Public Overloads Sub AddVisaNetBatchRow(ByVal row As clsDrVisaNetBatch)
			' The row must come from this table, through NewVisaNetBatchRow or NewRow, and must
			' not already be attached.
			Me.Rows.Add(row)
		End Sub

		' Insert a new row into the Typed DataTable
		Public Overloads Function AddVisaNetBatchRow( _
					ByVal ID As Integer, _
					ByVal StoreID As Integer, _
					ByVal RequestTerminalNumber As Integer, _
					ByVal RequestTransmissionDate As DateTime, _
					ByVal RequestBatchNumber As Integer, _
					ByVal ResponseRecordFormat As String, _
					ByVal ResponseApplicationType As String, _
					ByVal ResponseX25RoutingID As String, _
					ByVal ResponseRecordType As String, _
					ByVal ResponseBatchRecordCount As String, _
					ByVal ResponseBatchNetDeposit As Decimal, _
					ByVal ResponseBatchResponseCode As String, _
					ByVal ResponseBatchNumber As String, _
					ByVal ResponseBatchResponseText As String _
					) As clsDrVisaNetBatch

			' NewRow builds the row through NewRowFromBuilder, which is why the cast to the typed
			' row holds.
			Dim rowVisaNetBatch As clsDrVisaNetBatch = DirectCast(Me.NewRow(), clsDrVisaNetBatch)
			' Values are positional and follow InitClass's column order. DBTimeStamp is the
			' fifteenth column and is not among the fourteen values supplied.
			Dim columnValuesArray() As Object = New Object() {ID, StoreID, RequestTerminalNumber, RequestTransmissionDate, RequestBatchNumber, ResponseRecordFormat, ResponseApplicationType, ResponseX25RoutingID, ResponseRecordType, ResponseBatchRecordCount, ResponseBatchNetDeposit, ResponseBatchResponseCode, ResponseBatchNumber, ResponseBatchResponseText}
			rowVisaNetBatch.ItemArray = columnValuesArray
			' Adding the row enforces AllowDBNull = False on ID and StoreID; both are always
			' supplied here as Integers.
			Me.Rows.Add(rowVisaNetBatch)
			Return rowVisaNetBatch
		End Function

		' Clone this table
		Public Overrides Function Clone() As DataTable
			' The clone has its own DataColumn objects, so InitVars points the clone's fields at
			' them instead of leaving them aimed at the original table's columns.
			Dim dtClone As clsDtVisaNetBatch = DirectCast(MyBase.Clone(), clsDtVisaNetBatch)
			dtClone.InitVars()
			Return dtClone
		End Function

		' Create a new instance of the table
		Protected Overrides Function CreateInstance() As DataTable
			' Base methods such as Clone call this to get the typed class instead of a plain
			' DataTable.
			Return New clsDtVisaNetBatch()
		End Function

		' Initialise the column variables
		Friend Sub InitVars()
			' The columns are looked up by name, so a column missing from the collection leaves
			' its field as Nothing.
			Me.m_dcID = MyBase.Columns("ID")
			Me.m_dcStoreID = MyBase.Columns("StoreID")
			Me.m_dcRequestTerminalNumber = MyBase.Columns("RequestTerminalNumber")
			Me.m_dcRequestTransmissionDate = MyBase.Columns("RequestTransmissionDate")
			Me.m_dcRequestBatchNumber = MyBase.Columns("RequestBatchNumber")
			Me.m_dcResponseRecordFormat = MyBase.Columns("ResponseRecordFormat")
			Me.m_dcResponseApplicationType = MyBase.Columns("ResponseApplicationType")
			Me.m_dcResponseX25RoutingID = MyBase.Columns("ResponseX25RoutingID")
			Me.m_dcResponseRecordType = MyBase.Columns("ResponseRecordType")
			Me.m_dcResponseBatchRecordCount = MyBase.Columns("ResponseBatchRecordCount")
			Me.m_dcResponseBatchNetDeposit = MyBase.Columns("ResponseBatchNetDeposit")
			Me.m_dcResponseBatchResponseCode = MyBase.Columns("ResponseBatchResponseCode")
			Me.m_dcResponseBatchNumber = MyBase.Columns("ResponseBatchNumber")
			Me.m_dcResponseBatchResponseText = MyBase.Columns("ResponseBatchResponseText")
			Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")

		End Sub

		' Initialise the table schema
		Private Sub InitClass()

			' Only ID and StoreID reject DBNull; every other column is nullable. The order of the
			' Columns.Add calls sets the positions used by AddVisaNetBatchRow.
			Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcID)

			Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcStoreID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcStoreID)

			Me.m_dcRequestTerminalNumber = New DataColumn("RequestTerminalNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcRequestTerminalNumber.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcRequestTerminalNumber)

			Me.m_dcRequestTransmissionDate = New DataColumn("RequestTransmissionDate", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcRequestTransmissionDate.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcRequestTransmissionDate)

			Me.m_dcRequestBatchNumber = New DataColumn("RequestBatchNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcRequestBatchNumber.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcRequestBatchNumber)

			Me.m_dcResponseRecordFormat = New DataColumn("ResponseRecordFormat", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseRecordFormat.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseRecordFormat)

			Me.m_dcResponseApplicationType = New DataColumn("ResponseApplicationType", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseApplicationType.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseApplicationType)

			Me.m_dcResponseX25RoutingID = New DataColumn("ResponseX25RoutingID", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseX25RoutingID.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseX25RoutingID)

			Me.m_dcResponseRecordType = New DataColumn("ResponseRecordType", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseRecordType.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseRecordType)

			Me.m_dcResponseBatchRecordCount = New DataColumn("ResponseBatchRecordCount", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseBatchRecordCount.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseBatchRecordCount)

			Me.m_dcResponseBatchNetDeposit = New DataColumn("ResponseBatchNetDeposit", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseBatchNetDeposit.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseBatchNetDeposit)

			Me.m_dcResponseBatchResponseCode = New DataColumn("ResponseBatchResponseCode", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseBatchResponseCode.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseBatchResponseCode)

			Me.m_dcResponseBatchNumber = New DataColumn("ResponseBatchNumber", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseBatchNumber.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseBatchNumber)

			Me.m_dcResponseBatchResponseText = New DataColumn("ResponseBatchResponseText", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcResponseBatchResponseText.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcResponseBatchResponseText)

			' The DBTimeStamp column holds a byte array.
			Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcDBTimeStamp)

		End Sub

		' Return a new row from the table
		Public Function NewVisaNetBatchRow() As clsDrVisaNetBatch
			' Returns a detached row; AddVisaNetBatchRow(row) must be called to put it into the
			' table.
			Return DirectCast(Me.NewRow(), clsDrVisaNetBatch)
		End Function

		' Return a new row from the table
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			' Every row the base table creates passes through here, which makes the typed casts in
			' this class valid.
			Return New clsDrVisaNetBatch(builder)
		End Function

		' Return the row type
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrVisaNetBatch)
		End Function

		' Process a changed datarow event
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			' VisaNetBatchRowChangedEvent is the delegate field VB creates for the event; checking
			' it avoids building event args when no handler is attached.
			If (Not (Me.VisaNetBatchRowChangedEvent) Is Nothing) Then
				RaiseEvent VisaNetBatchRowChanged(Me, New clsDtVisaNetBatchRowChangeEventArgs(DirectCast(e.Row, clsDrVisaNetBatch), e.Action))
			End If
		End Sub

		' Process a changing datarow event
		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			' The base handler runs before the typed event is raised, so plain RowChanging
			' handlers see the change first.
			MyBase.OnRowChanging(e)
			If (Not (Me.VisaNetBatchRowChangingEvent) Is Nothing) Then
				RaiseEvent VisaNetBatchRowChanging(Me, New clsDtVisaNetBatchRowChangeEventArgs(DirectCast(e.Row, clsDrVisaNetBatch), e.Action))
			End If
		End Sub

		' Process a deleted datarow event
		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.VisaNetBatchRowDeletedEvent) Is Nothing) Then
				' The DirectCast cannot fail, because every row in this table is typed.
				RaiseEvent VisaNetBatchRowDeleted(Me, New clsDtVisaNetBatchRowChangeEventArgs(DirectCast(e.Row, clsDrVisaNetBatch), e.Action))
			End If
		End Sub

		' Process a deleting datarow event
		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.VisaNetBatchRowDeletingEvent) Is Nothing) Then
				RaiseEvent VisaNetBatchRowDeleting(Me, New clsDtVisaNetBatchRowChangeEventArgs(DirectCast(e.Row, clsDrVisaNetBatch), e.Action))
			End If
		End Sub

		' Remove a clsDrVisaNetBatch from the table
		Public Sub RemoveVisaNetBatchRow(ByVal row As clsDrVisaNetBatch)
			' Removes the row from the collection immediately instead of marking it Deleted.
			Me.Rows.Remove(row)
		End Sub

		' Row change event delegate
		Public Delegate Sub VisaNetBatchRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtVisaNetBatchRowChangeEventArgs)

	End Class

#End Region

#Region " clsDrVisaNetBatch : DataRow "

	Partial Friend Class clsDrVisaNetBatch
		Inherits DataRow

		''' <summary>
		''' The table reference is cached once when the row is built, so the accessors below use
		''' that table's column fields.
		''' </summary>
		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtVisaNetBatch = DirectCast(Me.Table, clsDtVisaNetBatch)
		End Sub

		' ID field
		Public Property ID() As Integer
			Get
				' ID is non-nullable, so no DBNull translation is done; the same holds for
				' StoreID.
				Return CInt(Me(Me.m_dtVisaNetBatch.IDColumn))
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtVisaNetBatch.IDColumn) = value
			End Set
		End Property

		' StoreID field
		Public Property StoreID() As Integer
			Get
				Return CInt(Me(Me.m_dtVisaNetBatch.StoreIDColumn))
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtVisaNetBatch.StoreIDColumn) = value
			End Set
		End Property

		' RequestTerminalNumber field
		Public Property RequestTerminalNumber() As Integer
			Get
				Try
					' For a DBNull value CInt throws InvalidCastException, which is rethrown as
					' StrongTypingException. Callers should check IsRequestTerminalNumberNull
					' before reading.
					Return CInt(Me(Me.m_dtVisaNetBatch.RequestTerminalNumberColumn))
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'RequestTerminalNumber' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtVisaNetBatch.RequestTerminalNumberColumn) = value
			End Set
		End Property

		' IsRequestTerminalNumberNull() function
		Public Function IsRequestTerminalNumberNull() As Boolean
			' Tests the cached column for DBNull, the only safe check before reading
			' RequestTerminalNumber.
			Return Me.IsNull(Me.m_dtVisaNetBatch.RequestTerminalNumberColumn)
		End Function

		' SetRequestTerminalNumberNull() sub
		Public Sub SetRequestTerminalNumberNull()
			' The value is cleared by storing DBNull, which the column accepts because AllowDBNull
			' is True.
			Me(Me.m_dtVisaNetBatch.RequestTerminalNumberColumn) = System.Convert.DBNull
		End Sub

		' RequestTransmissionDate field
		Public Property RequestTransmissionDate() As DateTime
			Get
				Try
					' CDate on DBNull throws InvalidCastException, which is translated the same
					' way as for RequestTerminalNumber.
					Return CDate(Me(Me.m_dtVisaNetBatch.RequestTransmissionDateColumn))
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'RequestTransmissionDate' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As DateTime)
				Me(Me.m_dtVisaNetBatch.RequestTransmissionDateColumn) = value
			End Set
		End Property

		' IsRequestTransmissionDateNull() function
		Public Function IsRequestTransmissionDateNull() As Boolean
			Return Me.IsNull(Me.m_dtVisaNetBatch.RequestTransmissionDateColumn)
		End Function

		' SetRequestTransmissionDateNull() sub
		Public Sub SetRequestTransmissionDateNull()
			' After this call, IsRequestTransmissionDateNull returns True and the getter throws
			' StrongTypingException.
			Me(Me.m_dtVisaNetBatch.RequestTransmissionDateColumn) = System.Convert.DBNull
		End Sub

	End Class

#End Region

End Class
