' Reads rows of the Dimension table from SQL Server into typed containers: a single clsDrDimension
' row, a clsDtDimension table or a clsDsDimension data set. Each call opens its own connection
' from Settings.RmsConnectionString and runs one SELECT of the same four columns with a 15-second
' timeout. It then fills a fresh container and returns it, so calls share no state and can be made
' in any order. The overloads differ only in how the statement is built: a fixed Id filter, a
' WHERE clause whose column names come from the supplied SqlParameter names (equality, or LIKE for
' string values), and an optional ORDER BY that must first pass a shared regular expression. Every
' failure except a thread abort leaves as an ApplicationException that carries the original
' exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDimension

#Region " Data Access Methods "

	''' <summary>
	''' Gets a single record from the database as a DataRow.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intId As Integer) As clsDrDimension
		' Stays Nothing when no row matches, so a missing Id returns Nothing to the caller rather
		' than raising an error.
		Dim drItem As clsDrDimension = Nothing

		Try
			Const strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] WHERE [Id] = @Id"
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @Id is sent
					' as an int.
					sqlComm.Parameters.AddWithValue("@Id", intId)
					Using adpComm As New SqlDataAdapter(sqlComm)
						Using dtDimension As New clsDtDimension
							adpComm.Fill(dtDimension)
							If dtDimension.Rows.Count > 0 Then
								' Only the first row is used, even if more than one row came back.
								' The DirectCast relies on clsDtDimension producing clsDrDimension
								' rows; an InvalidCastException would be wrapped by the handler
								' below.
								drItem = DirectCast(dtDimension.Rows(0), clsDrDimension)
							End If
						End Using
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it is not wrapped in ApplicationException like
			' the other errors.
			Throw

		Catch ex As Exception
			' All other errors, including SqlException from a failed Open or a timeout, are
			' wrapped with the method name in the message and the original kept as InnerException.
			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return drItem
	End Function

	''' <summary>
	''' Returns every row of the table with no filter and no ORDER BY, so row order is whatever the
	''' server produces.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Const strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					' After 15 seconds without a result the command fails with a SqlException,
					' which reaches the ApplicationException wrapper below.
					sqlComm.CommandTimeout = 15
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Same full-table read as GetDataTable(), with strOrderBy spliced into the statement as text.
	''' It is validated first because it cannot be sent as a parameter.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
			' The pattern admits only word characters, whitespace, square brackets, commas and
			' dots, so an expression such as "[DimensionName] DESC, Id" passes and quotes,
			' semicolons and dashes are rejected. An empty string also passes and leaves the
			' ORDER BY out.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			' A whitespace-only strOrderBy counts as empty after Trim. Otherwise the untrimmed
			' text is appended, e.g. "Id DESC" gives "SELECT ... FROM [Dimension] ORDER BY Id
			' DESC".
			Dim strSql As String = strBaseSql & If(Trim(strOrderBy) = "", "", " ORDER BY " & strOrderBy)
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Reached by the ArgumentException from the sort check as well, so a rejected sort
			' expression reaches the caller as an ApplicationException. A Nothing strOrderBy does
			' the same, because Regex.IsMatch raises ArgumentNullException for a null input.
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Each SqlParameter name also serves as the column name, and all conditions are joined with
	''' AND as exact equality tests.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Dim asWhere As New List(Of String)
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            For Each spParam As SqlParameter In aspParams
                ' A name without a leading @ is refused before any connection is opened. That name
                ' could not both form the column name and match the placeholder.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes @ from both ends of the name. For example, @DimensionName yields
                ' "[DimensionName] = @DimensionName".
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
			Dim strSql As String = strBaseSql
			' With no parameters the list stays empty, no WHERE is added, and the result equals
			' GetDataTable(): every row.
			If asWhere.Count > 0 Then strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					' The same parameter objects that supplied the column names now supply the
					' values. Placeholder and parameter names therefore always match.
					sqlComm.Parameters.AddRange(aspParams)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Combines the equality filter of GetDataTable(ParamArray) with a validated ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Dim asWhere As New List(Of String)
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
			Dim strSql As String = strBaseSql
			If asWhere.Count > 0 Then strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			' Uses the same pattern as GetDataTableSort(String). The check runs before a
			' connection is opened, so a bad sort expression costs no round trip.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			' The ORDER BY is added after the WHERE clause because SQL needs that order. With @Id
			' = 2 and "DimensionName", the statement ends "WHERE [Id] = @Id ORDER BY
			' DimensionName".
			If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Like GetDataTable(ParamArray), except that parameters holding strings become LIKE
	''' conditions, so callers can pass SQL wildcards in the value.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Dim asWhere As New List(Of String)
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test looks at the runtime type of Value. Numbers, dates, Nothing and
                ' DBNull.Value are not String, so they take the equality branch.
                If TypeOf spParam.Value Is String Then
                    ' For example, @DimensionName = "Size%" and @Id = 3 give "WHERE
                    ' [DimensionName] LIKE @DimensionName AND [Id] = @Id". A string without % or _
                    ' matches much as equality would.
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
			Dim strSql As String = strBaseSql
			If asWhere.Count > 0 Then strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Combines the LIKE-or-equality filter of GetDataTableLike with a validated ORDER BY appended
	''' after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Dim asWhere As New List(Of String)
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
			Dim strSql As String = strBaseSql
			If asWhere.Count > 0 Then strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			' Validation and appending work as in GetDataTableSort(String, ParamArray). Whitespace
			' only means no ORDER BY.
			If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Runs the same Id query as GetDataRow but returns the whole filled table. That table is
	''' empty, not Nothing, when no row matches.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intId As Integer) As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Const strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] WHERE [Id] = @Id"
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@Id", intId)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Fixed Id filter plus a caller-supplied ORDER BY. Here the sort text comes first in the
	''' argument list, unlike the ParamArray overloads, where it must come first anyway.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intId As Integer) As clsDtDimension
		Dim dtDimension As clsDtDimension

		Try
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] WHERE [Id] = @Id"
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			' The ORDER BY follows the constant WHERE clause, e.g. "... WHERE [Id] = @Id ORDER BY
			' [DimensionName] ASC".
			Dim strSql As String = strBaseSql & If(Trim(strOrderBy) = "", "", " ORDER BY " & strOrderBy)
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@Id", intId)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dtDimension = New clsDtDimension
						adpComm.Fill(dtDimension)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dtDimension
	End Function

	''' <summary>
	''' Returns a typed data set instead of a table. It holds every Dimension row with no filter or
	''' sort.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsDimension
		Dim dsDimension As clsDsDimension

		Try
			Const strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					Using adpComm As New SqlDataAdapter(sqlComm)
						dsDimension = New clsDsDimension
						' The table name argument sends the rows into the data set's table named
						' Dimension rather than a default table name.
						adpComm.Fill(dsDimension, "Dimension")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dsDimension
	End Function

	''' <summary>
	''' Data set counterpart of GetDataTableSort(String), with the same validation and empty-sort
	''' handling.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsDimension
		Dim dsDimension As clsDsDimension

		Try
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			Dim strSql As String = strBaseSql & If(Trim(strOrderBy) = "", "", " ORDER BY " & strOrderBy)
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					Using adpComm As New SqlDataAdapter(sqlComm)
						dsDimension = New clsDsDimension
						adpComm.Fill(dsDimension, "Dimension")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dsDimension
	End Function

	''' <summary>
	''' Data set counterpart of GetDataTable(ParamArray). Each parameter adds an AND-joined equality
	''' condition on the column of the same name.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsDimension
		Dim dsDimension As clsDsDimension

		Try
			Dim asWhere As New List(Of String)
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
			Dim strSql As String = strBaseSql
			If asWhere.Count > 0 Then strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dsDimension = New clsDsDimension
						' Filtered rows land in the Dimension table of the data set, as in
						' GetDataSet().
						adpComm.Fill(dsDimension, "Dimension")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dsDimension
	End Function

	''' <summary>
	''' Data set counterpart of GetDataTableSort(String, ParamArray). The WHERE clause is built from
	''' the parameters, then the validated sort is appended.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDimension
		Dim dsDimension As clsDsDimension

		Try
			Dim asWhere As New List(Of String)
			Const strBaseSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
			Dim strSql As String = strBaseSql
			If asWhere.Count > 0 Then strSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			' An empty or whitespace-only strOrderBy leaves the statement unsorted. Any other
			' accepted text is appended after the WHERE clause.
			If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy
			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using adpComm As New SqlDataAdapter(sqlComm)
						dsDimension = New clsDsDimension
						adpComm.Fill(dsDimension, "Dimension")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The sort check's ArgumentException and any SQL error both leave here as
			' ApplicationException, with the original exception kept inside.
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex.Message, ex)
		End Try

		Return dsDimension
	End Function

#End Region

End Class
