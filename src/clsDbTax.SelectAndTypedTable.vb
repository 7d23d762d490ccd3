' Filters rows already loaded into a strongly typed Tax table, and defines that typed table class.
' The two Shared lookup methods turn SqlParameter name/value pairs into a DataTable.Select filter
' expression. One returns the first matching row; the other copies every match into a fresh
' clsDtTax. clsDtTax derives from TypedTableBase(Of clsDrTax) and exposes one DataColumn property
' per field, typed row access by index, and an AddTaxRow that fills a row by column position. The
' lookups never query a database; they work only on the rows already in the table they are given.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports ValtaVio.DataAdapterManager
Imports System.Reflection

Partial Friend NotInheritable Class clsDbTax

#Region "Table Lookup Functions"

	''' <summary>Filters data from DataTable by provided parameters in the form of MyField = Value. Leading "@" parameters required.</summary>
	''' <returns>Returns the first found instance of the specified DataRow, NULL if no matching row is found.</returns>
	''' <remarks>Retrieves the field name by stripping the leading "@" from the parameter name, and the value from the parameter itself.</remarks>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtTax, ByVal ParamArray aspParams() As SqlParameter) As clsDrTax
		'/// Table: Tax
		Dim drRows() As clsDrTax
		' Collects one "Field = literal" clause per parameter. The clauses are later joined with
		' AND, so a row matches only if every condition holds.
		Dim alParameters As New List(Of String)
		Try
			' The parameter name without its "@" is used as the column name, so @HQID with value 3
			' yields the clause HQID = 3. With no parameters the list stays empty and the filter
			' is an empty string, for which Select returns every row.
			For Each sqlParam As SqlParameter In aspParams
				' This exception is raised inside the Try, so the caller sees it wrapped by the
				' general Catch below, with the method name prefixed to the message.
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName) 'shouldn't occur, not supposed to be public function
				' Branch order matters here. A string value is tested first, so a numeric-looking
				' string such as "12" is compared as quoted text rather than reaching the
				' IsNumeric branch.
				If TypeOf sqlParam.Value Is String Then
					' Embedded single quotes are doubled so the literal stays well formed in the
					' filter; a value A'B becomes 'A''B'.
					alParameters.Add(sqlParam.ParameterName.Substring(1) & " = '" & CType(sqlParam.Value, String).Replace("'", "''") & "'") 'single quotes around string value
				ElseIf TypeOf sqlParam.Value Is Boolean Then
					' Concatenating a Boolean yields its text True or False, so the clause reads,
					' for instance, UsePartialDollar = 'True'.
					alParameters.Add(sqlParam.ParameterName.Substring(1) & " = '" & CType(sqlParam.Value, Boolean) & "'") 'single quotes around string value
				ElseIf TypeOf sqlParam.Value Is Date Then
					' The invariant DateTimeFormat gives a month-first pattern whatever the thread
					' culture is. That is the form the # date literal in a filter expression
					' reads.
					alParameters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sqlParam.ParameterName.Substring(1) & " = #{0}#", sqlParam.Value)) 'pound signs around date field
				ElseIf IsNumeric(sqlParam.Value) Then
					' The invariant NumberFormat keeps a period as the decimal separator, so 12.5
					' is written 12.5 even where the current culture would write 12,5, which the
					' filter parser would misread.
					alParameters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, sqlParam.ParameterName.Substring(1) & " = {0}", sqlParam.Value))
				Else : Throw New ApplicationException("Cannot select by data type '" & sqlParam.Value.GetType.ToString & "' on field [" & sqlParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Example: @Code = "A'B" and @HQID = 3 give the filter Code = 'A''B' AND HQID = 3. A
			' column name that does not exist in the table makes Select throw, and that error is
			' wrapped below.
			drRows = dtTable.Select(String.Join(" AND ", alParameters.ToArray))
			' Zero matches return Nothing rather than throwing, so callers must test the result.
			' When several rows match, only the first in Select's returned order is given.
			If drRows Is Nothing OrElse drRows.Length = 0 Then Return Nothing
			Return drRows(0)
		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so they are not reported as a filtering error.
			Throw
		Catch ex As Exception
			' Every other failure becomes an ApplicationException whose inner exception keeps the
			' original cause. This includes a null parameter value, which reaches GetType in the
			' Else branch.
			Throw New ApplicationException("clsDbTax.LookupDataRowFromTable: Error filtering data in table ""Tax"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Filters data from DataTable by provided parameters in the form of MyField = Value. Leading "@" parameters required.</summary>
	''' <returns>Returns a DataTable containing the filtered data, based on the parent structure of the DataTable.</returns>
	''' <remarks>Retrieves the field name by stripping the leading "@" from the parameter name, and the value from the parameter itself.</remarks>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtTax, ByVal ParamArray aspParams() As SqlParameter) As clsDtTax
		' Holds the result. Because the Catch always throws, the final Return is reached only when
		' filtering succeeded.
		Dim dtNewTable As clsDtTax
		Dim drRows() As clsDrTax
		Dim alParameters As New List(Of String)
		Try
			dtNewTable = New clsDtTax
			' Filter building here matches LookupDataRowFromTable clause for clause. A change to
			' how values are quoted has to be made in both methods, or the two lookups will select
			' different rows for the same parameters.
			For Each sqlParam As SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName) 'shouldn't occur, not supposed to be public function
				If TypeOf sqlParam.Value Is String Then
					alParameters.Add(sqlParam.ParameterName.Substring(1) & " = '" & CType(sqlParam.Value, String).Replace("'", "''") & "'") 'single quotes around string value
				ElseIf TypeOf sqlParam.Value Is Boolean Then
					alParameters.Add(sqlParam.ParameterName.Substring(1) & " = '" & CType(sqlParam.Value, Boolean) & "'") 'single quotes around string value
				ElseIf TypeOf sqlParam.Value Is Date Then
					alParameters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sqlParam.ParameterName.Substring(1) & " = #{0}#", sqlParam.Value)) 'pound signs around date field
				ElseIf IsNumeric(sqlParam.Value) Then
					alParameters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, sqlParam.ParameterName.Substring(1) & " = {0}", sqlParam.Value))
				Else : Throw New ApplicationException("Cannot select by data type '" & sqlParam.Value.GetType.ToString & "' on field [" & sqlParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Select returns the matching rows as an array; the For Each below copies them in that
			' order.
			drRows = dtTable.Select(String.Join(" AND ", alParameters.ToArray))
			If drRows IsNot Nothing Then
				For Each drRow As clsDrTax In drRows
					' ImportRow copies the row's values and row state into the new table. The
					' source row stays in dtTable, so edits to the returned table do not touch
					' dtTable's rows.
					dtNewTable.ImportRow(drRow)
				Next
			End If
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTax.LookupDataTableFromTable: Error filtering data in table ""Tax"": " & ex.Message, ex)
		End Try
		' Unlike the single-row lookup, no match yields an empty table here, never Nothing.
		Return dtNewTable

	End Function
#End Region

	Partial Friend Class clsDtTax
		Inherits TypedTableBase(Of clsDrTax)

		''' <summary>
		''' Column fields backing the typed accessors below. Each property returns its field as held
		''' and does no lookup by column name.
		''' </summary>
		Private m_dcFixedAmount As DataColumn
		Private m_dcHQID As DataColumn
		Private m_dcID As DataColumn
		Private m_dcDescription As DataColumn
		Private m_dcPercentage As DataColumn
		Private m_dcUsePartialDollar As DataColumn
		Private m_dcItemMaximum As DataColumn
		Private m_dcIncludePreviousTax As DataColumn
		''' <summary>
		''' Bracket columns run from 00 to 10 here and resume at 11 after ApplyOverMinimum. This
		''' matches the position order AddTaxRow uses for its values.
		''' </summary>
		Private m_dcBracket00 As DataColumn
		Private m_dcBracket01 As DataColumn
		Private m_dcBracket02 As DataColumn
		Private m_dcBracket03 As DataColumn
		Private m_dcBracket04 As DataColumn
		Private m_dcBracket05 As DataColumn
		Private m_dcBracket06 As DataColumn
		Private m_dcBracket07 As DataColumn
		Private m_dcBracket08 As DataColumn
		Private m_dcBracket09 As DataColumn
		Private m_dcBracket10 As DataColumn
		Private m_dcCode As DataColumn
		Private m_dcDBTimeStamp As DataColumn
		Private m_dcItemMinimum As DataColumn
		Private m_dcApplyOverMinimum As DataColumn
		Private m_dcBracket11 As DataColumn
		Private m_dcBracket12 As DataColumn
		Private m_dcBracket13 As DataColumn
		Private m_dcBracket14 As DataColumn
		Private m_dcBracket15 As DataColumn
		Private m_dcBracket16 As DataColumn
		Private m_dcBracket17 As DataColumn
		Private m_dcBracket18 As DataColumn
		Private m_dcBracket19 As DataColumn
		Private m_dcBracket20 As DataColumn
		Private m_dcBracket21 As DataColumn
		Private m_dcBracket22 As DataColumn
		Private m_dcBracket23 As DataColumn
		Private m_dcBracket24 As DataColumn
		Private m_dcBracket25 As DataColumn
		Private m_dcBracket26 As DataColumn
		Private m_dcBracket27 As DataColumn
		Private m_dcBracket28 As DataColumn
		Private m_dcBracket29 As DataColumn
		Private m_dcBracket30 As DataColumn
		''' <summary>
		''' BracketValue columns start at 01, so there are 30 of them against 31 Bracket columns (00
		''' to 30).
		''' </summary>
		Private m_dcBracketValue01 As DataColumn
		Private m_dcBracketValue02 As DataColumn
		Private m_dcBracketValue03 As DataColumn
		Private m_dcBracketValue04 As DataColumn
		Private m_dcBracketValue05 As DataColumn
		Private m_dcBracketValue06 As DataColumn
		Private m_dcBracketValue07 As DataColumn
		Private m_dcBracketValue08 As DataColumn
		Private m_dcBracketValue09 As DataColumn
		Private m_dcBracketValue10 As DataColumn
		Private m_dcBracketValue11 As DataColumn
		Private m_dcBracketValue12 As DataColumn
		Private m_dcBracketValue13 As DataColumn
		Private m_dcBracketValue14 As DataColumn
		Private m_dcBracketValue15 As DataColumn
		Private m_dcBracketValue16 As DataColumn
		Private m_dcBracketValue17 As DataColumn
		Private m_dcBracketValue18 As DataColumn
		Private m_dcBracketValue19 As DataColumn
		Private m_dcBracketValue20 As DataColumn
		Private m_dcBracketValue21 As DataColumn
		Private m_dcBracketValue22 As DataColumn
		Private m_dcBracketValue23 As DataColumn
		Private m_dcBracketValue24 As DataColumn
		Private m_dcBracketValue25 As DataColumn
		Private m_dcBracketValue26 As DataColumn
		Private m_dcBracketValue27 As DataColumn
		Private m_dcBracketValue28 As DataColumn
		Private m_dcBracketValue29 As DataColumn
		Private m_dcBracketValue30 As DataColumn

		Public Event TaxRowChanging As TaxRowChangeEventHandler
		Public Event TaxRowChanged As TaxRowChangeEventHandler
		Public Event TaxRowDeleting As TaxRowChangeEventHandler
		Public Event TaxRowDeleted As TaxRowChangeEventHandler

		''' <summary>
		''' Names the table Tax before the schema is built. InitClass runs between BeginInit and
		''' EndInit, so the schema build is treated as one initialization.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = "Tax"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Copies only table-level settings from an existing table; no columns or rows are taken
		''' from it here. table must belong to a DataSet, because table.DataSet is read without a
		''' check.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New()
			Me.TableName = table.TableName
			' CaseSensitive, Locale and Namespace are copied only when they differ from the owning
			' DataSet's value; otherwise this table keeps its own default.
			If table.CaseSensitive <> table.DataSet.CaseSensitive Then
				Me.CaseSensitive = table.CaseSensitive
			End If
			' Locales are compared by their culture names through ToString rather than by
			' reference.
			If table.Locale.ToString <> table.DataSet.Locale.ToString Then
				Me.Locale = table.Locale
			End If
			If table.Namespace <> table.DataSet.Namespace Then
				Me.Namespace = table.Namespace
			End If
			' Prefix and MinimumCapacity are copied whatever their value, with no comparison
			' against the DataSet.
			Me.Prefix = table.Prefix
			Me.MinimumCapacity = table.MinimumCapacity
		End Sub

		''' <summary>
		''' Runs when the table is deserialized. The base constructor restores the table from info,
		''' and InitVars is then run on the restored instance.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

		''' <summary>
		''' One read-only accessor per column follows. Each accessor returns its m_dc field and
		''' yields Nothing while that field is unassigned.
		''' </summary>
		Public ReadOnly Property FixedAmountColumn() As DataColumn
			Get
				Return Me.m_dcFixedAmount
			End Get
		End Property

		Public ReadOnly Property HQIDColumn() As DataColumn
			Get
				Return Me.m_dcHQID
			End Get
		End Property

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property

		Public ReadOnly Property DescriptionColumn() As DataColumn
			Get
				Return Me.m_dcDescription
			End Get
		End Property

		Public ReadOnly Property PercentageColumn() As DataColumn
			Get
				Return Me.m_dcPercentage
			End Get
		End Property

		Public ReadOnly Property UsePartialDollarColumn() As DataColumn
			Get
				Return Me.m_dcUsePartialDollar
			End Get
		End Property

		Public ReadOnly Property ItemMaximumColumn() As DataColumn
			Get
				Return Me.m_dcItemMaximum
			End Get
		End Property

		Public ReadOnly Property IncludePreviousTaxColumn() As DataColumn
			Get
				Return Me.m_dcIncludePreviousTax
			End Get
		End Property

		Public ReadOnly Property Bracket00Column() As DataColumn
			Get
				Return Me.m_dcBracket00
			End Get
		End Property

		Public ReadOnly Property Bracket01Column() As DataColumn
			Get
				Return Me.m_dcBracket01
			End Get
		End Property

		Public ReadOnly Property Bracket02Column() As DataColumn
			Get
				Return Me.m_dcBracket02
			End Get
		End Property

		Public ReadOnly Property Bracket03Column() As DataColumn
			Get
				Return Me.m_dcBracket03
			End Get
		End Property

		Public ReadOnly Property Bracket04Column() As DataColumn
			Get
				Return Me.m_dcBracket04
			End Get
		End Property

		Public ReadOnly Property Bracket05Column() As DataColumn
			Get
				Return Me.m_dcBracket05
			End Get
		End Property

		Public ReadOnly Property Bracket06Column() As DataColumn
			Get
				Return Me.m_dcBracket06
			End Get
		End Property

		Public ReadOnly Property Bracket07Column() As DataColumn
			Get
				Return Me.m_dcBracket07
			End Get
		End Property

		Public ReadOnly Property Bracket08Column() As DataColumn
			Get
				Return Me.m_dcBracket08
			End Get
		End Property

		Public ReadOnly Property Bracket09Column() As DataColumn
			Get
				Return Me.m_dcBracket09
			End Get
		End Property

		Public ReadOnly Property Bracket10Column() As DataColumn
			Get
				Return Me.m_dcBracket10
			End Get
		End Property

		Public ReadOnly Property CodeColumn() As DataColumn
			Get
				Return Me.m_dcCode
			End Get
		End Property

		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property

		Public ReadOnly Property ItemMinimumColumn() As DataColumn
			Get
				Return Me.m_dcItemMinimum
			End Get
		End Property

		Public ReadOnly Property ApplyOverMinimumColumn() As DataColumn
			Get
				Return Me.m_dcApplyOverMinimum
			End Get
		End Property

		Public ReadOnly Property Bracket11Column() As DataColumn
			Get
				Return Me.m_dcBracket11
			End Get
		End Property

		Public ReadOnly Property Bracket12Column() As DataColumn
			Get
				Return Me.m_dcBracket12
			End Get
		End Property

		Public ReadOnly Property Bracket13Column() As DataColumn
			Get
				Return Me.m_dcBracket13
			End Get
		End Property

		Public ReadOnly Property Bracket14Column() As DataColumn
			Get
				Return Me.m_dcBracket14
			End Get
		End Property

		Public ReadOnly Property Bracket15Column() As DataColumn
			Get
				Return Me.m_dcBracket15
			End Get
		End Property

		Public ReadOnly Property Bracket16Column() As DataColumn
			Get
				Return Me.m_dcBracket16
			End Get
		End Property

		Public ReadOnly Property Bracket17Column() As DataColumn
			Get
				Return Me.m_dcBracket17
			End Get
		End Property

		Public ReadOnly Property Bracket18Column() As DataColumn
			Get
				Return Me.m_dcBracket18
			End Get
		End Property

		Public ReadOnly Property Bracket19Column() As DataColumn
			Get
				Return Me.m_dcBracket19
			End Get
		End Property

		Public ReadOnly Property Bracket20Column() As DataColumn
			Get
				Return Me.m_dcBracket20
			End Get
		End Property

		Public ReadOnly Property Bracket21Column() As DataColumn
			Get
				Return Me.m_dcBracket21
			End Get
		End Property

		Public ReadOnly Property Bracket22Column() As DataColumn
			Get
				Return Me.m_dcBracket22
			End Get
		End Property

		Public ReadOnly Property Bracket23Column() As DataColumn
			Get
				Return Me.m_dcBracket23
			End Get
		End Property

		Public ReadOnly Property Bracket24Column() As DataColumn
			Get
				Return Me.m_dcBracket24
			End Get
		End Property

		Public ReadOnly Property Bracket25Column() As DataColumn
			Get
				Return Me.m_dcBracket25
			End Get
		End Property

		Public ReadOnly Property Bracket26Column() As DataColumn
			Get
				Return Me.m_dcBracket26
			End Get
		End Property

		Public ReadOnly Property Bracket27Column() As DataColumn
			Get
				Return Me.m_dcBracket27
			End Get
		End Property

		Public ReadOnly Property Bracket28Column() As DataColumn
			Get
				Return Me.m_dcBracket28
			End Get
		End Property

		Public ReadOnly Property Bracket29Column() As DataColumn
			Get
				Return Me.m_dcBracket29
			End Get
		End Property

		Public ReadOnly Property Bracket30Column() As DataColumn
			Get
				Return Me.m_dcBracket30
			End Get
		End Property

		Public ReadOnly Property BracketValue01Column() As DataColumn
			Get
				Return Me.m_dcBracketValue01
			End Get
		End Property

		Public ReadOnly Property BracketValue02Column() As DataColumn
			Get
				Return Me.m_dcBracketValue02
			End Get
		End Property

		Public ReadOnly Property BracketValue03Column() As DataColumn
			Get
				Return Me.m_dcBracketValue03
			End Get
		End Property

		Public ReadOnly Property BracketValue04Column() As DataColumn
			Get
				Return Me.m_dcBracketValue04
			End Get
		End Property

		Public ReadOnly Property BracketValue05Column() As DataColumn
			Get
				Return Me.m_dcBracketValue05
			End Get
		End Property

		Public ReadOnly Property BracketValue06Column() As DataColumn
			Get
				Return Me.m_dcBracketValue06
			End Get
		End Property

		Public ReadOnly Property BracketValue07Column() As DataColumn
			Get
				Return Me.m_dcBracketValue07
			End Get
		End Property

		Public ReadOnly Property BracketValue08Column() As DataColumn
			Get
				Return Me.m_dcBracketValue08
			End Get
		End Property

		Public ReadOnly Property BracketValue09Column() As DataColumn
			Get
				Return Me.m_dcBracketValue09
			End Get
		End Property

		Public ReadOnly Property BracketValue10Column() As DataColumn
			Get
				Return Me.m_dcBracketValue10
			End Get
		End Property

		Public ReadOnly Property BracketValue11Column() As DataColumn
			Get
				Return Me.m_dcBracketValue11
			End Get
		End Property

		Public ReadOnly Property BracketValue12Column() As DataColumn
			Get
				Return Me.m_dcBracketValue12
			End Get
		End Property

		Public ReadOnly Property BracketValue13Column() As DataColumn
			Get
				Return Me.m_dcBracketValue13
			End Get
		End Property

		Public ReadOnly Property BracketValue14Column() As DataColumn
			Get
				Return Me.m_dcBracketValue14
			End Get
		End Property

		Public ReadOnly Property BracketValue15Column() As DataColumn
			Get
				Return Me.m_dcBracketValue15
			End Get
		End Property

		Public ReadOnly Property BracketValue16Column() As DataColumn
			Get
				Return Me.m_dcBracketValue16
			End Get
		End Property

		Public ReadOnly Property BracketValue17Column() As DataColumn
			Get
				Return Me.m_dcBracketValue17
			End Get
		End Property

		Public ReadOnly Property BracketValue18Column() As DataColumn
			Get
				Return Me.m_dcBracketValue18
			End Get
		End Property

		Public ReadOnly Property BracketValue19Column() As DataColumn
			Get
				Return Me.m_dcBracketValue19
			End Get
		End Property

		Public ReadOnly Property BracketValue20Column() As DataColumn
			Get
				Return Me.m_dcBracketValue20
			End Get
		End Property

		Public ReadOnly Property BracketValue21Column() As DataColumn
			Get
				Return Me.m_dcBracketValue21
			End Get
		End Property

		Public ReadOnly Property BracketValue22Column() As DataColumn
			Get
				Return Me.m_dcBracketValue22
			End Get
		End Property

		Public ReadOnly Property BracketValue23Column() As DataColumn
			Get
				Return Me.m_dcBracketValue23
			End Get
		End Property

		Public ReadOnly Property BracketValue24Column() As DataColumn
			Get
				Return Me.m_dcBracketValue24
			End Get
		End Property

		Public ReadOnly Property BracketValue25Column() As DataColumn
			Get
				Return Me.m_dcBracketValue25
			End Get
		End Property

		Public ReadOnly Property BracketValue26Column() As DataColumn
			Get
				Return Me.m_dcBracketValue26
			End Get
		End Property

		Public ReadOnly Property BracketValue27Column() As DataColumn
			Get
				Return Me.m_dcBracketValue27
			End Get
		End Property

		Public ReadOnly Property BracketValue28Column() As DataColumn
			Get
				Return Me.m_dcBracketValue28
			End Get
		End Property

		Public ReadOnly Property BracketValue29Column() As DataColumn
			Get
				Return Me.m_dcBracketValue29
			End Get
		End Property

		Public ReadOnly Property BracketValue30Column() As DataColumn
			Get
				Return Me.m_dcBracketValue30
			End Get
		End Property

		''' <summary>
		''' Counts every entry in Rows, including rows marked Deleted whose deletion has not yet
		''' been accepted, since Rows.Count includes them.
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

		''' <summary>
		''' Typed indexer over Rows. An index outside 0 to Count - 1 raises the collection's
		''' exception, and the cast expects each stored row to be a clsDrTax.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTax
			Get
				Return CType(Me.Rows(index), clsDrTax)
			End Get
		End Property

		''' <summary>
		''' Appends a row that has already been built, normally from this table's NewRow.
		''' DataRowCollection.Add rejects a row that already belongs to another table or is already
		''' in this one.
		''' </summary>
		Public Sub AddTaxRow(ByVal row As clsDrTax)
			Me.Rows.Add(row)
		End Sub

		''' <summary>
		''' Builds, fills and appends a row in one call, then returns the added row. There is no
		''' parameter for DBTimeStamp; its slot in the value array is passed as Nothing.
		''' </summary>
		Public Function AddTaxRow(ByVal FixedAmount As Decimal, ByVal HQID As Integer, ByVal ID As Integer, ByVal Description As String, ByVal Percentage As Single, ByVal UsePartialDollar As Boolean, ByVal ItemMaximum As Decimal, ByVal IncludePreviousTax As Boolean, ByVal Bracket00 As Decimal, ByVal Bracket01 As Decimal, ByVal Bracket02 As Decimal, ByVal Bracket03 As Decimal, ByVal Bracket04 As Decimal, ByVal Bracket05 As Decimal, ByVal Bracket06 As Decimal, ByVal Bracket07 As Decimal, ByVal Bracket08 As Decimal, ByVal Bracket09 As Decimal, ByVal Bracket10 As Decimal, ByVal Code As String, ByVal ItemMinimum As Decimal, ByVal ApplyOverMinimum As Boolean, ByVal Bracket11 As Decimal, ByVal Bracket12 As Decimal, ByVal Bracket13 As Decimal, ByVal Bracket14 As Decimal, ByVal Bracket15 As Decimal, ByVal Bracket16 As Decimal, ByVal Bracket17 As Decimal, ByVal Bracket18 As Decimal, ByVal Bracket19 As Decimal, ByVal Bracket20 As Decimal, ByVal Bracket21 As Decimal, ByVal Bracket22 As Decimal, ByVal Bracket23 As Decimal, ByVal Bracket24 As Decimal, ByVal Bracket25 As Decimal, ByVal Bracket26 As Decimal, ByVal Bracket27 As Decimal, ByVal Bracket28 As Decimal, ByVal Bracket29 As Decimal, ByVal Bracket30 As Decimal, ByVal BracketValue01 As Decimal, ByVal BracketValue02 As Decimal, ByVal BracketValue03 As Decimal, ByVal BracketValue04 As Decimal, ByVal BracketValue05 As Decimal, ByVal BracketValue06 As Decimal, ByVal BracketValue07 As Decimal, ByVal BracketValue08 As Decimal, ByVal BracketValue09 As Decimal, ByVal BracketValue10 As Decimal, ByVal BracketValue11 As Decimal, ByVal BracketValue12 As Decimal, ByVal BracketValue13 As Decimal, ByVal BracketValue14 As Decimal, ByVal BracketValue15 As Decimal, ByVal BracketValue16 As Decimal, ByVal BracketValue17 As Decimal, ByVal BracketValue18 As Decimal, ByVal BracketValue19 As Decimal, ByVal BracketValue20 As Decimal, ByVal BracketValue21 As Decimal, ByVal BracketValue22 As Decimal, ByVal BracketValue23 As Decimal, ByVal BracketValue24 As Decimal, ByVal BracketValue25 As Decimal, ByVal BracketValue26 As Decimal, ByVal BracketValue27 As Decimal, ByVal BracketValue28 As Decimal, ByVal BracketValue29 As Decimal, ByVal BracketValue30 As Decimal) As clsDrTax
			' NewRow produces a detached row with this table's schema; the cast expects the table
			' to create clsDrTax rows.
			Dim rowTaxRow As clsDrTax = CType(Me.NewRow, clsDrTax)
			' ItemArray assigns by position, so this array's order must follow the table's column
			' order exactly. Code and DBTimeStamp (Nothing, so it stays DBNull) sit between Bracket10
			' and ItemMinimum, and BracketValue01 to BracketValue30 come after Bracket30.
			Dim columnValuesArray() As Object = New Object() {FixedAmount, HQID, ID, Description, Percentage, UsePartialDollar, ItemMaximum, IncludePreviousTax, Bracket00, Bracket01, Bracket02, Bracket03, Bracket04, Bracket05, Bracket06, Bracket07, Bracket08, Bracket09, Bracket10, Code, Nothing, ItemMinimum, ApplyOverMinimum, Bracket11, Bracket12, Bracket13, Bracket14, Bracket15, Bracket16, Bracket17, Bracket18, Bracket19, Bracket20, Bracket21, Bracket22, Bracket23, Bracket24, Bracket25, Bracket26, Bracket27, Bracket28, Bracket29, Bracket30, BracketValue01, BracketValue02, BracketValue03, BracketValue04, BracketValue05, BracketValue06, BracketValue07, BracketValue08, BracketValue09, BracketValue10, BracketValue11, BracketValue12, BracketValue13, BracketValue14, BracketValue15, BracketValue16, BracketValue17, BracketValue18, BracketValue19, BracketValue20, BracketValue21, BracketValue22, BracketValue23, BracketValue24, BracketValue25, BracketValue26, BracketValue27, BracketValue28, BracketValue29, BracketValue30}
			' Assigning ItemArray converts each value to its column's type while the row is still
			' detached. A value that cannot be converted, or an array longer than the column
			' count, throws here before anything is added.
			rowTaxRow.ItemArray = columnValuesArray
			' Adding attaches the row to the table with state Added. Constraints such as
			' uniqueness are checked at this point and may throw, leaving the row out of the
			' table.
			Me.Rows.Add(rowTaxRow)
			Return rowTaxRow
		End Function

		''' <summary>
		''' MyBase.Clone creates the copy through CreateInstance, so the result is a clsDtTax and
		''' the CType succeeds. InitVars is then run on the copy, as the deserializing constructor
		''' does after its base call.
		''' </summary>
		Public Overrides Function Clone() As DataTable
			Dim cln As clsDtTax = CType(MyBase.Clone, clsDtTax)
			cln.InitVars()
			Return cln
		End Function

		''' <summary>
		''' DataTable calls this when it needs a new empty instance of the same type, as Clone does.
		''' Returning clsDtTax keeps such copies typed instead of plain DataTable.
		''' </summary>
		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDtTax
		End Function

	End Class 'clsDtTax

End Class 'clsDbTax
