' Reads rows from the TenderEntry table through a caller-supplied connection and transaction, and
' returns them as a typed DataTable or DataSet. Every query selects the same fixed column list.
' The filtered overloads turn each SqlParameter into a bracketed column condition named after the
' parameter, join the conditions with AND, and attach the parameters to the command, so values
' never enter the SQL text. The sort overloads append caller ORDER BY text only after
' CheckOrderByClause has screened it. Every method lets ThreadAbortException pass through
' unchanged and wraps any other failure in an ApplicationException that keeps the original as
' InnerException.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbTenderEntry

#Region "Order By Check"

	Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
		If strOrderBy Is Nothing Then Return
		For Each strToken In New String() {";", "--", "/*", "*/", "'"}
			If strOrderBy.Contains(strToken) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
		Next strToken
	End Sub

#End Region

#Region "Return DataTable"

#Region "Get DataTable Without SortString"

	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry

		Try
			Dim lstConditions As New List(Of String)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				' The name serves as both column and placeholder, so one without '@' is refused
				' before any SQL is built; this throw happens inside the Try and reaches the
				' caller wrapped.
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim strips every leading and trailing '@', so "@Amount" becomes [Amount], while
				' the placeholder keeps the full name so that it binds to the parameter added
				' below.
				lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] = " & spParam.ParameterName)
			Next spParam

			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			' stTransaction may be Nothing. When scConnection has a pending transaction, though,
			' SqlCommand runs only if it is given that same transaction.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' The timeout is in seconds; a slower query raises a timeout SqlException, which
				' the catch below wraps.
				scCommand.CommandTimeout = 15
				' The caller's own parameter objects are attached. A SqlParameter can sit in only
				' one parameter collection at a time, so passing one that is still attached to
				' another command throws here.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtTenderEntry
					' Fill opens a closed connection and closes it again afterwards, but leaves an
					' already open one open. When no row matches, the table comes back empty
					' rather than Nothing.
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrown as is, so an abort keeps its own type and is not turned into an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' Covers everything else raised in the Try, including the missing-'@' check. The
			' message is a fixed prefix plus the inner message, and the original exception stays
			' reachable as InnerException.
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Get DataTable With SortString"

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry

		Try
			Dim lstConditions As New List(Of String)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] = " & spParam.ParameterName)
			Next spParam

			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			' The screen runs before the text is appended and inside the Try, so a rejected clause
			' reaches the caller wrapped, and no command is created.
			CheckOrderByClause(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtTenderEntry
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Get Like DataTable Without SortString"

	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry

		Try
			Dim lstConditions As New List(Of String)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice follows the runtime type of Value, not the parameter's SqlDbType. A
				' DBNull or Nothing value is not a String and so gets '='.
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtTenderEntry
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Get Like DataTable With SortString"

	''' <summary>
	''' Pattern filter of GetDataTableLike combined with the screened ORDER BY text of
	''' GetDataTableSort, appended after the WHERE clause in the same way.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry

		Try
			Dim lstConditions As New List(Of String)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			CheckOrderByClause(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtTenderEntry
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Get DataTable With ID"

	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer) As clsDtTenderEntry

		Try
			Const strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the SQL int type from the Integer argument.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtTenderEntry
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#End Region

#Region "Return DataTable With SortString And ID"

	''' <summary>
	''' Sorted version of the ID lookup. The clause is screened first, before the SQL string that
	''' embeds it is built.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer) As clsDtTenderEntry

		Try
			CheckOrderByClause(strOrderBy)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtTenderEntry
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Return DataSet Without SortString"

	''' <summary>
	''' Returns the whole table, unfiltered and unsorted, inside the typed dataset instead of a
	''' standalone table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction) As clsDsTenderEntry

		Try
			Const strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsResult As New clsDsTenderEntry
					' Rows are written to the dataset's table named "TenderEntry". Fill creates a
					' table of that name if the dataset has none, so this name has to match the
					' typed dataset's table for the typed columns to be used.
					sdaAdapter.Fill(dsResult, "TenderEntry")
					Return dsResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Return DataSet With SortString"

	''' <summary>
	''' Whole-table dataset with screened sort text appended directly after the FROM clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction) As clsDsTenderEntry

		Try
			CheckOrderByClause(strOrderBy)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsResult As New clsDsTenderEntry
					sdaAdapter.Fill(dsResult, "TenderEntry")
					Return dsResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Return DataSet Without SortString Using Conditions"

	''' <summary>
	''' Same equality filtering as the DataTable overload, including the '@' rule and the AND join,
	''' with the rows filled into the dataset's "TenderEntry" table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry

		Try
			Dim lstConditions As New List(Of String)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] = " & spParam.ParameterName)
			Next spParam

			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsResult As New clsDsTenderEntry
					sdaAdapter.Fill(dsResult, "TenderEntry")
					Return dsResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Return DataSet With SortString Using Conditions"

	''' <summary>
	''' Equality filter plus screened ORDER BY, filled into the dataset. The clause is appended
	''' after the WHERE, and follows FROM directly when no parameters are given.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
			 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry

		Try
			Dim lstConditions As New List(Of String)
			Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {Chr(64)}) & "] = " & spParam.ParameterName)
			Next spParam
			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			' Screened here, after the conditions are built but before the command exists, so a
			' rejected clause never reaches the server.
			CheckOrderByClause(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsResult As New clsDsTenderEntry
					sdaAdapter.Fill(dsResult, "TenderEntry")
					Return dsResult
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			' Dataset overloads share this "GetDataSet" message prefix, and the original exception
			' is kept as InnerException.
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
