' Reads rows of the AccountType table into clsDtAccountType or clsDsAccountType objects through a
' family of shared query methods. Each method builds one SELECT over the same eleven columns. It
' may add a WHERE clause, either built from caller-supplied SqlParameters or a fixed ID filter,
' and an ORDER BY whose text first passes SafeOrderBy. Every query method opens its own connection
' from Settings.RmsConnectionString, fills a fresh result object with a 15-second command timeout
' and disposes the ADO.NET objects before returning, so calls share no state. Failures are
' rewrapped as ApplicationException carrying the original as InnerException, while
' ThreadAbortException passes through unchanged.
Option Strict On
Option Explicit On

Imports System.Threading
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbAccountType
	
	#Region "Retrieve DataTable"

	''' <summary>
	''' Filters by each parameter and sorts the result. A parameter whose Value is a String becomes
	''' a LIKE test and any other value an equality test, so pattern characters inside the string
	''' itself (such as %) decide the match; no wildcards are added here. Conditions are joined with
	''' AND, so every one must hold for a row to be returned.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtAccountType
		Dim dtData As clsDtAccountType = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			' The column name comes from the parameter name: the leading @ is required, and Trim
			' removes @ from both ends, so @Code targets [Code].
			For Each aspParam As SqlParameter In aspParams
				If Not (aspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				If TypeOf aspParam.Value Is String Then
					' Example: @Description = "Net%" and @HQID = 3 give WHERE [Description] LIKE
					' @Description AND [HQID] = @HQID.
					aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
				Else
					' Non-string values, including a Value of Nothing, land in this branch.
					aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
				End If
			Next
			' With no parameters the WHERE clause is left out and every row of the table is read.
			If (aList.Count > 0) Then strSqlGet += " WHERE " & Join(aList.ToArray(), " AND ")
			' The sort text is concatenated rather than passed as a parameter, because column
			' names cannot be sent as SQL parameters. SafeOrderBy throws before any connection is
			' opened if the text holds anything else.
			strSqlGet += " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					' The caller's parameter objects are attached directly, so their names must
					' match the placeholders written into the WHERE text above.
					cmSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlDataAdapter(cmSql)
						dtData = New clsDtAccountType()
						' A query with no matching rows still returns an empty table rather than
						' Nothing. dtData stays Nothing only when an exception is thrown, and
						' every exception leaves the method.
						daSql.Fill(dtData)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			' Callers see ApplicationException for any failure, including the @-prefix and
			' sort-expression checks thrown inside this Try, so those messages arrive prefixed a
			' second time.
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Reads the rows whose [ID] equals intID; an ID with no row yields an empty table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtAccountType
		Dim dtData As clsDtAccountType = Nothing
		Try
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
					' an int.
					cmSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlDataAdapter(cmSql)
						dtData = New clsDtAccountType()
						daSql.Fill(dtData)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Applies the same ID filter as GetDataTable(intID), with a caller-chosen ORDER BY placed
	''' after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtAccountType
		Dim dtData As clsDtAccountType = Nothing
		Try
			' SafeOrderBy runs while the string is built, so an invalid sort text fails before the
			' connection opens.
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlDataAdapter(cmSql)
						dtData = New clsDtAccountType()
						daSql.Fill(dtData)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function
	#End Region

	#Region "Retrieve DataSet"

	''' <summary>
	''' Reads every row of AccountType, unsorted, into a new clsDsAccountType.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						' Rows go into the dataset's table named AccountType; Fill creates that
						' table if the dataset does not already define it.
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	''' <summary>
	''' Returns every row, ordered by the validated sort expression.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] ORDER BY " & SafeOrderBy(strOrderBy)

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	''' <summary>
	''' Unlike the Like variants, this method compares every parameter with =, strings included, so
	''' "Net%" matches only that literal text.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			For Each aspParam As SqlParameter In aspParams
				If Not (aspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				' Example: @ID = 7 and @Code = "A" give WHERE [ID] = @ID AND [Code] = @Code.
				aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
			Next
			If (aList.Count > 0) Then strSqlGet += " WHERE " & Join(aList.ToArray(), " AND ")

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	''' <summary>
	''' Uses the equality filter of GetDataSet(ParamArray) plus an ORDER BY, which is appended after
	''' the WHERE clause as SQL requires.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			For Each aspParam As SqlParameter In aspParams
				If Not (aspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
			Next
			If (aList.Count > 0) Then strSqlGet += " WHERE " & Join(aList.ToArray(), " AND ")
			strSqlGet += " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	''' <summary>
	''' Works as the dataset counterpart of GetDataTableLikeSort without sorting: String values use
	''' LIKE and all others use =.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			For Each aspParam As SqlParameter In aspParams
				If Not (aspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				If TypeOf aspParam.Value Is String Then
					aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
				Else
					aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
				End If
			Next
			If (aList.Count > 0) Then strSqlGet += " WHERE " & Join(aList.ToArray(), " AND ")

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	''' <summary>
	''' Applies the same filtering as GetDataSetLike, with the validated sort text appended after
	''' the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			For Each aspParam As SqlParameter In aspParams
				If Not (aspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				If TypeOf aspParam.Value Is String Then
					aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
				Else
					aList.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
				End If
			Next
			If (aList.Count > 0) Then strSqlGet += " WHERE " & Join(aList.ToArray(), " AND ")
			strSqlGet += " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	''' <summary>
	''' Returns the rows whose ID matches in a dataset, filled through the AccountType table name.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					' The ID travels as a parameter rather than as text, so the statement string
					' stays the same for every ID.
					cmSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	''' <summary>
	''' Combines the ID filter with a caller-chosen sort order and returns the result in a dataset.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function
	#End Region

	#Region "Get Record"
	''' <summary>
	''' Runs the same query as GetDataSet(intID) and returns the same type of result. Only the error
	''' prefix differs, so failures name GetRecord.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsAccountType
		Dim dsData As clsDsAccountType = Nothing
		Try
			Dim strSqlGet As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"

			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlCommand(strSqlGet, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlDataAdapter(cmSql)
						dsData = New clsDsAccountType()
						daSql.Fill(dsData, "AccountType")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function
	#End Region

	' Only column names, brackets, commas, dots and sort keywords may appear in a sort expression.
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		' Nothing skips the check and is returned as is. The pattern accepts comma-separated
		' items, each a plain or bracketed name (brackets may hold word characters and spaces),
		' optionally dotted into parts such as dbo.[Code], each with an optional ASC or DESC in
		' any letter case. Example: "Description DESC, [Code]" passes; "ID;x" fails at the
		' semicolon and throws. Blank text also matches, because the whole list is optional.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		' Validation never rewrites the text, so callers receive exactly what they passed in.
		Return strOrderBy
	End Function

End Class
