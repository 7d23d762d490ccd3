' Defines a typed in-memory table for DORREZO_Config with three columns, a typed row class and a
' row-change event argument class, plus two shared helpers that filter such a table. The helpers
' turn each SqlParameter into a DataTable.Select clause, take the column name from the parameter
' name minus its leading '@', and join the clauses with AND. One helper returns the first match
' and the other returns a new table holding copies of all matches. The table sets its column
' fields in InitClass when it is constructed, and re-reads them by name in InitVars after cloning
' or deserialization. Typed row properties reach their columns only through those fields. Row
' notifications from the DataTable base are raised again as typed events that carry the typed row.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Partial Friend NotInheritable Class clsDbDORREZO_Config

	'**********************************************************************
	' LookupDataRowFromTable
	'**********************************************************************
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtDORREZO_Config, ByVal ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Config
		' Returns the first row that matches every parameter, or Nothing when no row matches, so
		' callers must test for Nothing before using the result.
		Dim drRows() As clsDrDORREZO_Config
		' Each entry is one "column = literal" clause built from one parameter.
		Dim lstWhere As New List(Of String)
		Dim spParam As SqlParameter
		Try
			For Each spParam In aspParams
				' Names are expected in the form '@Column'. Substring(1) later drops the first
				' character, so a name without '@' would lose a real letter; such names are
				' rejected here instead.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Strings become quoted literals with each single quote doubled. For example,
				' O'Brien yields Value = 'O''Brien', which the Select expression parser reads back
				' as O'Brien.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' A Boolean is written as the quoted text from CStr, so True gives a clause
					' such as Flag = 'True'.
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					' Dates are placed inside # delimiters and formatted with the invariant
					' culture, so the filter text does not change with the machine's regional
					' settings.
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' Any value that IsNumeric accepts is written unquoted with invariant
					' formatting. ID 42 gives "ID = 42", and 1.5 stays "1.5" even where the local
					' decimal separator is a comma. A numeric string never gets this far, because
					' the String test above catches it first.
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					' Any other value type, such as DBNull, cannot be used in the filter and
					' raises an error that names both the type and the column.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			' All conditions must hold. With no parameters the filter is empty and Select returns
			' every row. The cast to the typed array works because GetRowType names
			' clsDrDORREZO_Config.
			drRows = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrDORREZO_Config())
			' Select returns an empty array rather than Nothing when no row matches, so in
			' practice the Length test is the one that applies.
			If drRows Is Nothing OrElse drRows.Length = 0 Then
				Return Nothing
			End If
			' Only the first match is returned; any further matches are ignored.
			Return drRows(0)
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Every other failure, including the ApplicationExceptions thrown above for bad
			' parameters, is wrapped with the method and table name, and the original is kept as
			' InnerException.
			Throw New ApplicationException("clsDbDORREZO_Config.LookupDataRowFromTable: Error filtering data in table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'**********************************************************************
	' LookupDataTableFromTable
	'**********************************************************************
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtDORREZO_Config, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
		' Builds the same AND filter as LookupDataRowFromTable but returns every match, copied
		' into a fresh table. When nothing matches, the result is an empty table rather than
		' Nothing.
		Dim drRows() As clsDrDORREZO_Config
		Dim drRow As clsDrDORREZO_Config
		Dim dtResult As clsDtDORREZO_Config
		Dim lstWhere As New List(Of String)
		Dim spParam As SqlParameter
		Try
			' The result is a new instance with its own columns, so it has no link to dtTable.
			dtResult = New clsDtDORREZO_Config()
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			drRows = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrDORREZO_Config())
			If Not drRows Is Nothing Then
				For Each drRow In drRows
					' ImportRow copies each match's values and row state into dtResult; the source
					' row stays in dtTable.
					dtResult.ImportRow(drRow)
				Next
			End If
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wraps failures the same way as LookupDataRowFromTable, using this method's name in
			' the message.
			Throw New ApplicationException("clsDbDORREZO_Config.LookupDataTableFromTable: Error filtering data in table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
		Return dtResult
	End Function

	'**********************************************************************
	' DataTable: DORREZO_Config
	'**********************************************************************
    Partial Friend Class clsDtDORREZO_Config
        Inherits TypedTableBase(Of clsDrDORREZO_Config)

        ''' <summary>
        ''' The typed row properties reach their columns only through these fields. InitClass sets
        ''' them for a new table, and InitVars sets them after Clone or deserialization.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcValue As DataColumn
        Private m_dcData As DataColumn


        '**********************************************************************
        ' Constructor
        '**********************************************************************
        Public Sub New()
            MyBase.New()
            ' The table name is set first, and BeginInit and EndInit then bracket the column setup
            ' done by InitClass.
            Me.TableName = "DORREZO_Config"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub


        '**********************************************************************
        ' Constructor
        '**********************************************************************
        Friend Sub New(ByVal table As DataTable)
            ' Copies only table-level settings. No columns are created here, and the column fields
            ' stay Nothing until InitVars runs against a table that has those columns.
            MyBase.New()
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when the source table overrides
            ' its DataSet's value; otherwise this table keeps the default. Locales are compared by
            ' culture name.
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


        '**********************************************************************
        ' Constructor
        '**********************************************************************
        Protected Sub New( _
         ByVal info As System.Runtime.Serialization.SerializationInfo, _
         ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The base constructor restores the columns from the serialized data, and InitVars
            ' then binds the column fields to them by name.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        '**********************************************************************
        ' IDColumn
        '**********************************************************************
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property


        '**********************************************************************
        ' ValueColumn
        '**********************************************************************
        Public ReadOnly Property ValueColumn() As DataColumn
            Get
                Return Me.m_dcValue
            End Get
        End Property


        '**********************************************************************
        ' DataColumn
        '**********************************************************************
        Public ReadOnly Property DataColumn() As DataColumn
            Get
                Return Me.m_dcData
            End Get
        End Property


        '**********************************************************************
        ' Count
        '**********************************************************************
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count includes rows marked Deleted that have not yet been accepted.
                Return Me.Rows.Count
            End Get
        End Property


        '**********************************************************************
        ' Item
        '**********************************************************************
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrDORREZO_Config
            Get
                ' The cast holds for rows this table creates, because NewRowFromBuilder builds
                ' clsDrDORREZO_Config instances. An index outside the range of Rows throws.
                Return CType(Me.Rows(index), clsDrDORREZO_Config)
            End Get
        End Property


        '**********************************************************************
        ' TableNewRow
        '**********************************************************************
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable calls this when it creates a row, so rows obtained through NewRow are of
            ' the typed class.
            Return New clsDrDORREZO_Config(builder)
        End Function


        '**********************************************************************
        ' TableGetRowType
        '**********************************************************************
        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type for arrays from Select, which lets the Lookup functions
            ' cast to clsDrDORREZO_Config().
            Return GetType(clsDrDORREZO_Config)
        End Function


        '**********************************************************************
        ' CloneTable
        '**********************************************************************
        Public Overrides Function Clone() As DataTable
            ' The base Clone builds its copy through CreateInstance. InitVars then re-reads the
            ' column fields by name so that they refer to the columns belonging to the clone.
            Dim cln As clsDtDORREZO_Config = CType(MyBase.Clone, clsDtDORREZO_Config)
            Call cln.InitVars()
            Return cln
        End Function


        '**********************************************************************
        ' CreateInstance
        '**********************************************************************
        Protected Overrides Function CreateInstance() As DataTable
            ' The base class calls this when it needs a fresh instance, as in Clone, so the copy
            ' gets the typed columns and row class.
            Return New clsDtDORREZO_Config()
        End Function

        '**********************************************************************
        ' InitVars
        '**********************************************************************
        Friend Sub InitVars()
            ' Columns are looked up by name. A missing column leaves its field Nothing, and any
            ' typed row property that uses that field then fails.
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcValue = MyBase.Columns("Value")
            Me.m_dcData = MyBase.Columns("Data")
        End Sub

        '**********************************************************************
        ' InitClass
        '**********************************************************************
        Private Sub InitClass()
            ' The column order ID, Value, Data must match the ItemArray order in AddDORREZO_ConfigRow.
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            ' ID and Value reject DBNull, so a new row cannot be added until both are set. Data is
            ' the only column that may be null, which is why only Data has IsDataNull and
            ' SetDataNull.
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcValue = New DataColumn("Value", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcValue.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcValue)
            Me.m_dcData = New DataColumn("Data", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcData.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcData)
        End Sub

        '**********************************************************************
        ' NewDORREZO_ConfigRow
        '**********************************************************************
        Public Function NewDORREZO_ConfigRow() As clsDrDORREZO_Config
            ' The new row is detached and has every column at DBNull. It joins the table only when
            ' it is passed to AddDORREZO_ConfigRow.
            Return CType(Me.NewRow, clsDrDORREZO_Config)
        End Function


        '**********************************************************************
        ' AddDORREZO_ConfigRow
        '**********************************************************************
        Public Overloads Sub AddDORREZO_ConfigRow(ByVal row As clsDrDORREZO_Config)
            Me.Rows.Add(row)
        End Sub


        '**********************************************************************
        ' AddDORREZO_ConfigRow
        '**********************************************************************
        Public Overloads Function AddDORREZO_ConfigRow( _
         ByVal ID As Integer, _
         ByVal Value As String, _
         ByVal Data As String) As clsDrDORREZO_Config
            Dim RowclsDrDORREZO_Config As clsDrDORREZO_Config = CType(Me.NewRow, clsDrDORREZO_Config)
            ' The values must follow the column order built in InitClass, so ID 7, Value "A" and
            ' Data "x" fill ID, Value and Data in that order.
            Dim columnValuesArray() As Object = New Object() {ID, Value, Data}
            RowclsDrDORREZO_Config.ItemArray = columnValuesArray
            ' Adding runs the column constraints, so it throws if ID or Value is missing.
            Me.Rows.Add(RowclsDrDORREZO_Config)
            Return RowclsDrDORREZO_Config
        End Function


        '**********************************************************************
        ' RemoveDORREZO_ConfigRow
        '**********************************************************************
        Public Sub RemoveDORREZO_ConfigRow(ByVal row As clsDrDORREZO_Config)
            ' Rows.Remove takes the row out of the table immediately, unlike DataRow.Delete, which
            ' would only mark it Deleted.
            Me.Rows.Remove(row)
        End Sub

        '**********************************************************************
        ' DORREZO_ConfigRowChangeEventHandler
        '**********************************************************************
        Public Delegate Sub DORREZO_ConfigRowChangeEventHandler( _
         ByVal sender As Object, _
         ByVal e As clsDtDORREZO_ConfigRowChangeEventArgs)

        '**********************************************************************
        ' DORREZO_ConfigRowChanging
        '**********************************************************************
        Public Event DORREZO_ConfigRowChanging As DORREZO_ConfigRowChangeEventHandler

        '**********************************************************************
        ' DORREZO_ConfigRowChanged
        '**********************************************************************
        Public Event DORREZO_ConfigRowChanged As DORREZO_ConfigRowChangeEventHandler

        '**********************************************************************
        ' DORREZO_ConfigRowDeleting
        '**********************************************************************
        Public Event DORREZO_ConfigRowDeleting As DORREZO_ConfigRowChangeEventHandler

        '**********************************************************************
        ' DORREZO_ConfigRowDeleted
        '**********************************************************************
        Public Event DORREZO_ConfigRowDeleted As DORREZO_ConfigRowChangeEventHandler

        '**********************************************************************
        ' OnRowChanged
        '**********************************************************************
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' The base handling runs first. The typed event is raised only when a handler is
            ' attached, and it wraps the row and action that the base reported.
            If (Not (Me.DORREZO_ConfigRowChangedEvent) Is Nothing) Then
                RaiseEvent DORREZO_ConfigRowChanged(Me, New clsDtDORREZO_ConfigRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Config), e.Action))
            End If
        End Sub

        '**********************************************************************
        ' OnRowChanging
        '**********************************************************************
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            ' Same pattern for changes that are about to happen; handlers see the row before the
            ' change is committed.
            MyBase.OnRowChanging(e)
            If (Not (Me.DORREZO_ConfigRowChangingEvent) Is Nothing) Then
                RaiseEvent DORREZO_ConfigRowChanging(Me, New clsDtDORREZO_ConfigRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Config), e.Action))
            End If
        End Sub

        '**********************************************************************
        ' OnRowDeleted
        '**********************************************************************
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            ' Deletion follows the same pattern: the base runs first, and the typed event is
            ' raised only when a handler is attached.
            MyBase.OnRowDeleted(e)
            If (Not (Me.DORREZO_ConfigRowDeletedEvent) Is Nothing) Then
                RaiseEvent DORREZO_ConfigRowDeleted(Me, New clsDtDORREZO_ConfigRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Config), e.Action))
            End If
        End Sub

        '**********************************************************************
        ' OnRowDeleting
        '**********************************************************************
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DORREZO_ConfigRowDeletingEvent) Is Nothing) Then
                RaiseEvent DORREZO_ConfigRowDeleting(Me, New clsDtDORREZO_ConfigRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Config), e.Action))
            End If
        End Sub

    End Class


	'**********************************************************************
	' DataRow: DORREZO_Config
	'**********************************************************************
    Partial Friend Class clsDrDORREZO_Config
        Inherits DataRow

        Private m_dtDORREZO_Config As clsDtDORREZO_Config


        '**********************************************************************
        ' Constructor
        '**********************************************************************
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is kept as the typed class so that each property can reach its
            ' column field. The cast holds for rows built by
            ' clsDtDORREZO_Config.NewRowFromBuilder.
            Me.m_dtDORREZO_Config = CType(Me.Table, clsDtDORREZO_Config)
        End Sub


        '**********************************************************************
        ' ID
        '**********************************************************************
        Public Property [ID]() As Integer
            Get
                ' ID and Value do not allow DBNull, so these casts have no guard. Reading them on
                ' a new row that has not been filled throws InvalidCastException.
                Return CType(Me(Me.m_dtDORREZO_Config.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDORREZO_Config.IDColumn) = value
            End Set
        End Property


        '**********************************************************************
        ' Value
        '**********************************************************************
        Public Property [Value]() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Config.ValueColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDORREZO_Config.ValueColumn) = value
            End Set
        End Property


        '**********************************************************************
        ' Data
        '**********************************************************************
        Public Property [Data]() As String
            Get
                Try
                    ' If Data holds DBNull, the cast throws InvalidCastException, which is
                    ' rethrown as StrongTypingException. Call IsDataNull first to avoid it.
                    Return CType(Me(Me.m_dtDORREZO_Config.DataColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Data' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDORREZO_Config.DataColumn) = value
            End Set
        End Property


        '**********************************************************************
        ' IsDataNull
        '**********************************************************************
        Public Function IsDataNull() As Boolean
            Return Me.IsNull(Me.m_dtDORREZO_Config.DataColumn)
        End Function


        '**********************************************************************
        ' SetDataNull
        '**********************************************************************
        Public Sub SetDataNull()
            ' Stores DBNull rather than an empty string, so IsDataNull returns True afterward.
            Me(Me.m_dtDORREZO_Config.DataColumn) = System.Convert.DBNull
        End Sub

    End Class


	'**********************************************************************
	' RowChangeEvent: DORREZO_Config
	'**********************************************************************
    Partial Friend Class clsDtDORREZO_ConfigRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The row and action are captured in the constructor and exposed as read-only properties,
        ''' so every handler sees what the base table reported.
        ''' </summary>
        Private eventRow As clsDrDORREZO_Config
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrDORREZO_Config, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrDORREZO_Config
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
