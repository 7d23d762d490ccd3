Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbAccountType

#Region " Code to Retrieve Data Rows As Strongly Typed Rows From A Table "
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbAccountType.clsDtAccountType, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbAccountType.clsDrAccountType
		' This function is used as a replacement for Data Views in programs

		' When used with ADO.Net and custom generated Db Classes,
		' this function provides a much faster solution than Data Views.

		' Data Views provide a high overhead, in memory search capability
		' to retrieve records based on find parameters.
		' This works well when you do the expensive call

		' DataView.RowFilter()

		' only once. After that, locating records with .Find() and .FindRows()
		' is super fast ranging in the microseconds. But there is a huge cost
		' in calling .RowFilter() the first time. This call appears to convert the
		' data within the DataView into individual objects for .Find() or .FindRow()
		' so subsequent searching is fast.

		' For no clearly identified reason, when your program calls a function
		' that creates a Data View, fills that data view, searches the data view
		' for a record, returns that record, and then discards the Data View,
		' the overhead appears to be much higher. This is possible, because Views
		' are often Bound to the UI. As a result, the user IU state, and the Data
		' View are very tightly integrated, and disposing of the Data View
		' appears to be very resource intensive.

		' This implementation of a creating Data Views and filtering the objects
		' has the serious performance liability mentioned in the previous paragraph

		' The paragraphs below describe a different method of retrieving records that
		' is superior in almost all cases.
		' In this implementation, the values to search by are always passed
		' with their column names. While this makes the parameter list cumberson and long,
		' it is better because it enforces the calling code to more carefully determine
		' the search criteria that uniquely identifies the records to be returned
		' and it makes the client code more readable, as the fields being searched
		' by are more clearly exposed to the programmer.

		' Lastly, the search values are passed into the search engine in the context
		' of SqlParameters instead of being formatted into a RowFilter string.
		' This is important because

		' 1> SqlParameters are inherently typed during their creation, eliminating problems
		'     where a string value may actually be intended to be a string, but can be interpreted
		'     as a date or number based on its contents. This is particularly true of numeric strings,
		'     such as phone numbers and zip codes.

		' 2> SqlParameters eliminate problems induced when a search value
		'     contains the ' delimiter causing errors in parsing the formatted string

		Try
			' Validate the parameters
			Dim liParams As New List(Of String)
			For Each lspParam As SqlClient.SqlParameter In aspParams
				If Not lspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
				End If
				If TypeOf lspParam.Value Is String Then
					' "@FirstName" -> "FirstName = 'Bob'"
					liParams.Add(lspParam.ParameterName.Substring(1) & " = '" & CType(lspParam.Value, String).Replace("'", "''") & "'")
				ElseIf TypeOf lspParam.Value Is Boolean Then
					liParams.Add(lspParam.ParameterName.Substring(1) & " = '" & CType(lspParam.Value, Boolean) & "'")
				ElseIf TypeOf lspParam.Value Is DateTime Then
					liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, lspParam.ParameterName.Substring(1) & " = #{0}#", lspParam.Value))
				ElseIf IsNumeric(lspParam.Value) Then
					liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, lspParam.ParameterName.Substring(1) & " = {0}", lspParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & lspParam.Value.GetType.ToString & "' on field [" & lspParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Search the table for the record
			Dim drList() As clsDbAccountType.clsDrAccountType = CType(dtTable.Select(String.Join(" AND ", liParams.ToArray)), clsDbAccountType.clsDrAccountType())
			If drList Is Nothing OrElse drList.Length = 0 Then Return Nothing

			' Return the data row
			Return drList(0)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.LookupDataRowFromTable: Error filtering data in table ""AccountType"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDbAccountType.clsDtAccountType, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbAccountType.clsDtAccountType
		' This function is used as a replacement for Data Views in programs

		' When used with ADO.Net and custom generated Db Classes,
		' this function provides a much faster solution than Data Views.

		' Data Views provide a high overhead, in memory search capability
		' to retrieve records based on find parameters.
		' This works well when you do the expensive call

		' DataView.RowFilter()

		' only once. After that, locating records with .Find() and .FindRows()
		' is super fast ranging in the microseconds. But there is a huge cost
		' in calling .RowFilter() the first time. This call appears to convert the
		' data within the DataView into individual objects for .Find() or .FindRow()
		' so subsequent searching is fast.

		' For no clearly identified reason, when your program calls a function
		' that creates a Data View, fills that data view, searches the data view
		' for a record, returns that record, and then discards the Data View,
		' the overhead appears to be much higher. This is possible, because Views
		' are often Bound to the UI. As a result, the user IU state, and the Data
		' View are very tightly integrated, and disposing of the Data View
		' appears to be very resource intensive.

		' This implementation of a creating Data Views and filtering the objects
		' has the serious performance liability mentioned in the previous paragraph

		' The paragraphs below describe a different method of retrieving records that
		' is superior in almost all cases.
		' In this implementation, the values to search by are always passed
		' with their column names. While this makes the parameter list cumberson and long,
		' it is better because it enforces the calling code to more carefully determine
		' the search criteria that uniquely identifies the records to be returned
		' and it makes the client code more readable, as the fields being searched
		' by are more clearly exposed to the programmer.

		' Lastly, the search values are passed into the search engine in the context
		' of SqlParameters instead of being formatted into a RowFilter string.
		' This is important because

		' 1> SqlParameters are inherently typed during their creation, eliminating problems
		'     where a string value may actually be intended to be a string, but can be interpreted
		'     as a date or number based on its contents. This is particularly true of numeric strings,
		'     such as phone numbers and zip codes.

		' 2> SqlParameters eliminate problems induced when a search value
		'     contains the ' delimiter causing errors in parsing the formatted string

		Try
			Dim dtSelectTable As New clsDbAccountType.clsDtAccountType

			' Validate the parameters
			Dim liParams As New List(Of String)
			For Each lspParam As SqlClient.SqlParameter In aspParams
				If Not lspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lspParam.ParameterName)
				End If
				If TypeOf lspParam.Value Is String Then
					liParams.Add(lspParam.ParameterName.Substring(1) & " = '" & CType(lspParam.Value, String).Replace("'", "''") & "'")
				ElseIf TypeOf lspParam.Value Is Boolean Then
					liParams.Add(lspParam.ParameterName.Substring(1) & " = '" & CType(lspParam.Value, Boolean) & "'")
				ElseIf TypeOf lspParam.Value Is DateTime Then
					liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, lspParam.ParameterName.Substring(1) & " = #{0}#", lspParam.Value))
				ElseIf IsNumeric(lspParam.Value) Then
					liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, lspParam.ParameterName.Substring(1) & " = {0}", lspParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & lspParam.Value.GetType.ToString & "' on field [" & lspParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Filter the data rows into a new table
			Dim drSelection() As clsDbAccountType.clsDrAccountType = CType(dtTable.Select(String.Join(" AND ", liParams.ToArray)), clsDbAccountType.clsDrAccountType())
			If Not drSelection Is Nothing Then
				For Each drRow As clsDbAccountType.clsDrAccountType In drSelection
					dtSelectTable.ImportRow(drRow)
				Next
			End If

			' Return the filtered table
			Return dtSelectTable
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.LookupDataTableFromTable: Error filtering data in table ""AccountType"": " & ex.Message, ex)
		End Try
	End Function
#End Region


#Region " AccountType Table "

	Friend Class clsDtAccountType
		Inherits TypedTableBase(Of clsDbAccountType.clsDrAccountType)

		Private m_dcID As DataColumn
		Private m_dcDescription As DataColumn
		Private m_dcDateDueType As DataColumn
		Private m_dcGracePeriod As DataColumn
		Private m_dcMinimumFinanceCharge As DataColumn
		Private m_dcAnnualInterestRate As DataColumn
		Private m_dcApplyFinanceChargesOnFinanceCharges As DataColumn
		Private m_dcMinimumPayment As DataColumn
		Private m_dcDBTimeStamp As DataColumn
		Private m_dcCode As DataColumn
		Private m_dcHQID As DataColumn

		Public Sub New()
			MyBase.New()
			Me.TableName = "AccountType"
			BeginInit()
			InitClass()
			EndInit()
		End Sub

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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			InitVars()
		End Sub

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return m_dcID
			End Get
		End Property

		Public ReadOnly Property DescriptionColumn() As DataColumn
			Get
				Return m_dcDescription
			End Get
		End Property

		Public ReadOnly Property DateDueTypeColumn() As DataColumn
			Get
				Return m_dcDateDueType
			End Get
		End Property

		Public ReadOnly Property GracePeriodColumn() As DataColumn
			Get
				Return m_dcGracePeriod
			End Get
		End Property

		Public ReadOnly Property MinimumFinanceChargeColumn() As DataColumn
			Get
				Return m_dcMinimumFinanceCharge
			End Get
		End Property

		Public ReadOnly Property AnnualInterestRateColumn() As DataColumn
			Get
				Return m_dcAnnualInterestRate
			End Get
		End Property

		Public ReadOnly Property ApplyFinanceChargesOnFinanceChargesColumn() As DataColumn
			Get
				Return m_dcApplyFinanceChargesOnFinanceCharges
			End Get
		End Property

		Public ReadOnly Property MinimumPaymentColumn() As DataColumn
			Get
				Return m_dcMinimumPayment
			End Get
		End Property

		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return m_dcDBTimeStamp
			End Get
		End Property

		Public ReadOnly Property CodeColumn() As DataColumn
			Get
				Return m_dcCode
			End Get
		End Property

		Public ReadOnly Property HQIDColumn() As DataColumn
			Get
				Return m_dcHQID
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

		Public Default ReadOnly Property Item(ByVal index As Integer) As clsDbAccountType.clsDrAccountType
			Get
				Return CType(Me.Rows(index), clsDbAccountType.clsDrAccountType)
			End Get
		End Property

		Public Event AccountTypeRowChanging As AccountTypeRowChangeEventHandler

		Public Event AccountTypeRowChanged As AccountTypeRowChangeEventHandler

		Public Event AccountTypeRowDeleting As AccountTypeRowChangeEventHandler

		Public Event AccountTypeRowDeleted As AccountTypeRowChangeEventHandler

		Public Overloads Sub AddAccountTypeRow(ByVal row As clsDbAccountType.clsDrAccountType)
			Me.Rows.Add(row)
		End Sub

		Public Overloads Function AddAccountTypeRow( _
				ByVal ID As Integer,  _
				ByVal Description As String,  _
				ByVal DateDueType As Integer,  _
				ByVal GracePeriod As Integer,  _
				ByVal MinimumFinanceCharge As Decimal,  _
				ByVal AnnualInterestRate As Double,  _
				ByVal ApplyFinanceChargesOnFinanceCharges As Boolean,  _
				ByVal MinimumPayment As Decimal,  _
				ByVal Code As String,  _
				ByVal HQID As Integer) As clsDbAccountType.clsDrAccountType
			Dim rowclsDrAccountType As clsDbAccountType.clsDrAccountType = CType(Me.NewRow, clsDbAccountType.clsDrAccountType)
			Dim columnValuesArray() As Object = New Object() {ID, Description, DateDueType, GracePeriod, MinimumFinanceCharge, AnnualInterestRate, ApplyFinanceChargesOnFinanceCharges, MinimumPayment, Nothing, Code, HQID}
			rowclsDrAccountType.ItemArray = columnValuesArray
			Me.Rows.Add(rowclsDrAccountType)
			Return rowclsDrAccountType
		End Function

		Public Overrides Function Clone() As DataTable
			Dim cln As clsDbAccountType.clsDtAccountType = CType(MyBase.Clone, clsDbAccountType.clsDtAccountType)
			cln.InitVars()
			Return cln
		End Function

		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDbAccountType.clsDtAccountType
		End Function

		Friend Sub InitVars()
			Me.m_dcID = MyBase.Columns("ID")
			Me.m_dcDescription = MyBase.Columns("Description")
			Me.m_dcDateDueType = MyBase.Columns("DateDueType")
			Me.m_dcGracePeriod = MyBase.Columns("GracePeriod")
			Me.m_dcMinimumFinanceCharge = MyBase.Columns("MinimumFinanceCharge")
			Me.m_dcAnnualInterestRate = MyBase.Columns("AnnualInterestRate")
			Me.m_dcApplyFinanceChargesOnFinanceCharges = MyBase.Columns("ApplyFinanceChargesOnFinanceCharges")
			Me.m_dcMinimumPayment = MyBase.Columns("MinimumPayment")
			Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
			Me.m_dcCode = MyBase.Columns("Code")
			Me.m_dcHQID = MyBase.Columns("HQID")
		End Sub

		Private Sub InitClass()
			Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcID)
			Me.m_dcDescription = New DataColumn("Description", GetType(System.String), Nothing, System.Data.MappingType.Element)
			Me.m_dcDescription.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcDescription)
			Me.m_dcDateDueType = New DataColumn("DateDueType", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcDateDueType.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcDateDueType)
			Me.m_dcGracePeriod = New DataColumn("GracePeriod", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcGracePeriod.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcGracePeriod)
			Me.m_dcMinimumFinanceCharge = New DataColumn("MinimumFinanceCharge", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcMinimumFinanceCharge.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcMinimumFinanceCharge)
			Me.m_dcAnnualInterestRate = New DataColumn("AnnualInterestRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcAnnualInterestRate.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcAnnualInterestRate)
			Me.m_dcApplyFinanceChargesOnFinanceCharges = New DataColumn("ApplyFinanceChargesOnFinanceCharges", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
			Me.m_dcApplyFinanceChargesOnFinanceCharges.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcApplyFinanceChargesOnFinanceCharges)
			Me.m_dcMinimumPayment = New DataColumn("MinimumPayment", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcMinimumPayment.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcMinimumPayment)
			Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcDBTimeStamp)
			Me.m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
			Me.m_dcCode.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcCode)
			Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcHQID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcHQID)
		End Sub

		Public Function NewAccountTypeRow() As clsDbAccountType.clsDrAccountType
			Return CType(Me.NewRow, clsDbAccountType.clsDrAccountType)
		End Function

		Protected Overrides Function NewRowFromBuilder( _
				ByVal builder As DataRowBuilder) As DataRow
			Return New clsDbAccountType.clsDrAccountType(builder)
		End Function

		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDbAccountType.clsDrAccountType)
		End Function

		Protected Overrides Sub OnRowChanged( _
				ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			If (Not (Me.AccountTypeRowChangedEvent) Is Nothing) Then
				RaiseEvent AccountTypeRowChanged(Me, New clsDbAccountType.clsDtAccountTypeRowChangeEventArgs(CType(e.Row, clsDbAccountType.clsDrAccountType), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowChanging( _
				ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (Me.AccountTypeRowChangingEvent) Is Nothing) Then
				RaiseEvent AccountTypeRowChanging(Me, New clsDbAccountType.clsDtAccountTypeRowChangeEventArgs(CType(e.Row, clsDbAccountType.clsDrAccountType), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowDeleted( _
				ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.AccountTypeRowDeletedEvent) Is Nothing) Then
				RaiseEvent AccountTypeRowDeleted(Me, New clsDbAccountType.clsDtAccountTypeRowChangeEventArgs(CType(e.Row, clsDbAccountType.clsDrAccountType), e.Action))
			End If
		End Sub

		Protected Overrides Sub OnRowDeleting( _
				ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.AccountTypeRowDeletingEvent) Is Nothing) Then
				RaiseEvent AccountTypeRowDeleting(Me, New clsDbAccountType.clsDtAccountTypeRowChangeEventArgs(CType(e.Row, clsDbAccountType.clsDrAccountType), e.Action))
			End If
		End Sub

		Public Sub RemoveAccountTypeRow(ByVal row As clsDbAccountType.clsDrAccountType)
			Me.Rows.Remove(row)
		End Sub

		Public Delegate Sub AccountTypeRowChangeEventHandler( _
					ByVal sender As Object,  _
					ByVal e As clsDbAccountType.clsDtAccountTypeRowChangeEventArgs)

	End Class

	Friend Class clsDrAccountType
		Inherits DataRow

		Private m_dtAccountType As clsDbAccountType.clsDtAccountType

		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtAccountType = CType(Me.Table, clsDbAccountType.clsDtAccountType)
		End Sub

		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtAccountType.IDColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtAccountType.IDColumn) = Value
			End Set
		End Property

		Public Property Description() As String
			Get
				Return CType(Me(Me.m_dtAccountType.DescriptionColumn), String)
			End Get
			Set(ByVal Value As String)
				Me(Me.m_dtAccountType.DescriptionColumn) = Value
			End Set
		End Property

		Public Property DateDueType() As Integer
			Get
				Return CType(Me(Me.m_dtAccountType.DateDueTypeColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtAccountType.DateDueTypeColumn) = Value
			End Set
		End Property

		Public Property GracePeriod() As Integer
			Get
				Return CType(Me(Me.m_dtAccountType.GracePeriodColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtAccountType.GracePeriodColumn) = Value
			End Set
		End Property

		Public Property MinimumFinanceCharge() As Decimal
			Get
				Return CType(Me(Me.m_dtAccountType.MinimumFinanceChargeColumn), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Me(Me.m_dtAccountType.MinimumFinanceChargeColumn) = Value
			End Set
		End Property

		Public Property AnnualInterestRate() As Double
			Get
				Return CType(Me(Me.m_dtAccountType.AnnualInterestRateColumn), Double)
			End Get
			Set(ByVal Value As Double)
				Me(Me.m_dtAccountType.AnnualInterestRateColumn) = Value
			End Set
		End Property

		Public Property ApplyFinanceChargesOnFinanceCharges() As Boolean
			Get
				Return CType(Me(Me.m_dtAccountType.ApplyFinanceChargesOnFinanceChargesColumn), Boolean)
			End Get
			Set(ByVal Value As Boolean)
				Me(Me.m_dtAccountType.ApplyFinanceChargesOnFinanceChargesColumn) = Value
			End Set
		End Property

		Public Property MinimumPayment() As Decimal
			Get
				Return CType(Me(Me.m_dtAccountType.MinimumPaymentColumn), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Me(Me.m_dtAccountType.MinimumPaymentColumn) = Value
			End Set
		End Property

		Public Property DBTimeStamp() As Byte()
			Get
				Try
					Return CType(Me(Me.m_dtAccountType.DBTimeStampColumn), Byte())
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal Value As Byte())
				Me(Me.m_dtAccountType.DBTimeStampColumn) = Value
			End Set
		End Property

		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtAccountType.DBTimeStampColumn)
		End Function

		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtAccountType.DBTimeStampColumn) = System.Convert.DBNull
		End Sub

		Public Property Code() As String
			Get
				Return CType(Me(Me.m_dtAccountType.CodeColumn), String)
			End Get
			Set(ByVal Value As String)
				Me(Me.m_dtAccountType.CodeColumn) = Value
			End Set
		End Property

		Public Property HQID() As Integer
			Get
				Return CType(Me(Me.m_dtAccountType.HQIDColumn), Integer)
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtAccountType.HQIDColumn) = Value
			End Set
		End Property

	End Class

	Friend Class clsDtAccountTypeRowChangeEventArgs
		Inherits EventArgs

		Private eventRow As clsDbAccountType.clsDrAccountType
		Private eventAction As DataRowAction

		Public Sub New(ByVal row As clsDbAccountType.clsDrAccountType, ByVal action As DataRowAction)
			MyBase.New()
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDbAccountType.clsDrAccountType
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
