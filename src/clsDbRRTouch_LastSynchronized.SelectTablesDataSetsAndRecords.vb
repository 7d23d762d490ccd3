' Builds and runs read-only SELECT queries on the RRTouch_LastSynchronized table and returns the
' rows either as a clsDtRRTouch_LastSynchronized table or as a clsDsRRTouch_LastSynchronized data
' set. Each method that takes SqlParameter values turns every parameter name into a condition on
' the column of the same name, and joins the conditions with AND. The Like variants use LIKE for
' string values, and the Sort variants append an ORDER BY text only after CheckOrderBy accepts it.
' Every query opens its own connection from Settings.RmsConnectionString, runs with a 15-second
' timeout, and wraps any failure in an ApplicationException that keeps the original as its inner
' exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRRTouch_LastSynchronized

#Region " GetDataTable "
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				' The name check runs before any connection opens, so a bad name fails without
				' touching the database. The ApplicationException it throws is caught below and
				' wrapped again, so callers see it as an inner exception.
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				' Trimming the '@' character from both ends turns "@TableName" into the column
				' "[TableName]". Only the name is placed in the SQL text; the value travels as the
				' parameter.
				astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
			Next
			' With no conditions the WHERE keyword is left out, because " WHERE " followed by
			' nothing would be invalid SQL.
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			' The Using blocks dispose the connection, command and adapter even when Open or Fill
			' throws, so no connection is left open on failure.
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					' The caller's SqlParameter objects are attached to this command, and their
					' names must match the placeholders written into strSql above.
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						' The result is created just before Fill, and Fill maps the four selected
						' columns into the typed table by name.
						GetDataTable = New clsDtRRTouch_LastSynchronized
						daDb.Fill(GetDataTable)
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataTable: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			' The ORDER BY text is concatenated without parameters, so it is checked before it is
			' appended. If the check fails, its ArgumentException is caught below and reaches the
			' caller wrapped in an ApplicationException.
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataTableSort = New clsDtRRTouch_LastSynchronized
						daDb.Fill(GetDataTableSort)
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataTable: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				' A Value of Nothing or DBNull is not a String, so it gets "=". In SQL with
				' ANSI_NULLS on, "= NULL" matches no rows.
				If TypeOf spThisParam.Value Is String Then
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] LIKE " & spThisParam.ParameterName)
				Else
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataTableLike = New clsDtRRTouch_LastSynchronized
						daDb.Fill(GetDataTableLike)
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataTable: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Combines the LIKE-or-equals filter of GetDataTableLike with the checked ORDER BY of
	''' GetDataTableSort. The WHERE clause is built first because ORDER BY must follow it.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				If TypeOf spThisParam.Value Is String Then
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] LIKE " & spThisParam.ParameterName)
				Else
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataTableLikeSort = New clsDtRRTouch_LastSynchronized
						daDb.Fill(GetDataTableLikeSort)
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataTable: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataSet "
	''' <summary>
	''' Has no filter, so the data set holds every row of the table. A call with no arguments
	''' resolves to this overload rather than to the ParamArray overload of the same name.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsRRTouch_LastSynchronized
		Try
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataSet = New clsDsRRTouch_LastSynchronized
						' The source table name makes Fill put the rows into the data set table
						' named RRTouch_LastSynchronized, and Fill creates that table if the data
						' set does not already contain it.
						daDb.Fill(GetDataSet, "RRTouch_LastSynchronized")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Unlike the filtered variants, this overload validates strOrderBy before building any SQL.
	''' The check is still inside the Try, so an invalid clause is wrapped in an
	''' ApplicationException like any other failure.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRRTouch_LastSynchronized
		Try
			CheckOrderBy(strOrderBy)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized] ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataSetSort = New clsDsRRTouch_LastSynchronized
						daDb.Fill(GetDataSetSort, "RRTouch_LastSynchronized")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds the same equality filter as GetDataTable, but fills the data set table named
	''' RRTouch_LastSynchronized instead of returning a standalone table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataSet = New clsDsRRTouch_LastSynchronized
						daDb.Fill(GetDataSet, "RRTouch_LastSynchronized")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Builds the equality filter and the checked ORDER BY clause, then fills the named data set
	''' table. Calling it with only strOrderBy resolves to the single-argument GetDataSetSort
	''' overload.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataSetSort = New clsDsRRTouch_LastSynchronized
						daDb.Fill(GetDataSetSort, "RRTouch_LastSynchronized")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Uses the same LIKE rule as GetDataTableLike: string values are matched with LIKE and any
	''' other values with "=". Wildcards such as % or _ have to be part of the caller's value.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				If TypeOf spThisParam.Value Is String Then
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] LIKE " & spThisParam.ParameterName)
				Else
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataSetLike = New clsDsRRTouch_LastSynchronized
						daDb.Fill(GetDataSetLike, "RRTouch_LastSynchronized")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Follows the same steps as GetDataTableLikeSort but fills the data set. The order of steps is
	''' fixed: parameter names are checked, the WHERE clause is built, the ORDER BY text is
	''' validated, and only then is a connection opened.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LastSynchronized
		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			For Each spThisParam As SqlParameter In aspParams
				If Not spThisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				If TypeOf spThisParam.Value Is String Then
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] LIKE " & spThisParam.ParameterName)
				Else
					astrWhere.Add("[" & spThisParam.ParameterName.Trim(New Char() {Global.Microsoft.VisualBasic.ChrW(64)}) & "] = " & spThisParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						GetDataSetLikeSort = New clsDsRRTouch_LastSynchronized
						daDb.Fill(GetDataSetLikeSort, "RRTouch_LastSynchronized")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetRecord "
	''' <summary>
	''' The query has no WHERE clause and takes no parameters, so the data set gets every row of the
	''' table, not a single record.
	''' </summary>
	Friend Shared Function GetRecord() As clsDsRRTouch_LastSynchronized
		Try
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmDb)
						GetRecord = New clsDsRRTouch_LastSynchronized
						daDb.Fill(GetRecord, "RRTouch_LastSynchronized")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetRecord: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " Order By "
	''' <summary>
	''' Accepts one or more comma-separated names made of word characters, each optionally dotted
	''' and bracketed and optionally followed by ASC or DESC. "t.[LastUpdated] desc, ID" passes
	''' because the match ignores case. "LEN(TableName)", "[Last Updated]" with its space, an empty
	''' string and a string of only spaces all fail.
	''' </summary>
	Private Const LAST_SYNCHRONIZED_ORDER_BY_PATTERN As String = "^\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$"

	' Allows only column names, each optionally followed by ASC or DESC
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
		' Nothing is tested first because OrElse stops evaluation there, and Regex.IsMatch throws
		' ArgumentNullException for a null input. With Nothing, the message ends with empty text.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, LAST_SYNCHRONIZED_ORDER_BY_PATTERN, RegexOptions.IgnoreCase) Then
			Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
		End If
	End Sub

#End Region

End Class
