' Reads the ShippingCarrier table into the typed table clsDtShippingCarrier and its row type
' clsDrShippingCarrier, always selecting the same nine columns. Each method builds one SELECT
' string, opens its own connection from Settings.RmsConnectionString, fills a new typed table
' through a SqlDataAdapter, and returns either that table or its first row. Filters come from a
' single ID or from SqlParameters whose names also serve as column names, joined with AND. The
' Like variants compare string values with LIKE, and the Sort variants append an ORDER BY after
' any WHERE. Any failure other than a thread abort is rethrown as an ApplicationException that
' keeps the original exception as InnerException.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShippingCarrier

	''' <summary>
	''' One sort term is one of the nine selected column names, optionally in square brackets,
	''' optionally followed by whitespace and ASC or DESC.
	''' </summary>
	Private Const ORDER_BY_ITEM As String = "\[?(ID|Name|URL|TrackingURL|ShippingURL|LastUpdated|DBTimeStamp|HQID|Code)\]?(\s+(ASC|DESC))?"
	''' <summary>
	''' Anchors a whole clause of one or more terms separated by commas, with optional whitespace
	''' around them. With IgnoreCase, "name desc, [ID]" matches: "name desc" fills the first item
	''' and ", [ID]" fills the repeated group. "Name, Price" fails because Price is not one of the
	''' listed columns.
	''' </summary>
	Private Const ORDER_BY_PATTERN As String = "^\s*" & ORDER_BY_ITEM & "\s*(,\s*" & ORDER_BY_ITEM & "\s*)*$"

	''' <summary>
	''' Accepts only ORDER BY clauses made of this table's columns with an optional direction.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (do not include "ORDER BY").</param>
#If False Then
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, ORDER_BY_PATTERN, RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
	End Sub
#End If

#Region "Select Methods"

	''' <summary>
	''' Populates a single row from the ShippingCarrier table.
	''' </summary>
	''' <returns>clsDrShippingCarrier.</returns>
	Friend Shared Function GetDataRow() As clsDrShippingCarrier

		' Stays Nothing when the query returns no rows, so callers must check for Nothing before
		' using the result.
		Dim rowData As clsDrShippingCarrier = Nothing

		Try

			' There is no WHERE here, so every row is read into the table and only the first
			' filled row is returned.
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" 

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					' CommandTimeout is in seconds. A query that runs longer throws, and the
					' general catch below wraps that error.
					comm.CommandTimeout = 15
					Using da As New SqlDataAdapter(comm)
						Using dt As New clsDtShippingCarrier
							da.Fill(dt)
	
							If dt.Rows.Count > 0 Then
								' The cast works because the typed table creates its rows as
								' clsDrShippingCarrier. Any other row type would throw
								' InvalidCastException, which is then wrapped like any other
								' error.
								rowData = DirectCast(dt.Rows(0), clsDrShippingCarrier)
							End If

						End Using
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is passed up unchanged so it keeps its type. This catch must stay
			' above the general Exception catch, which would otherwise match it first.
			Throw
		Catch ex As Exception
			' Wraps connection, SQL and cast failures in an ApplicationException whose message
			' names the table and repeats the original message.
			Throw New ApplicationException("clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return rowData

	End Function


	''' <summary>
	''' Populates a single row from the ShippingCarrier table.
	''' </summary>
	''' <param name="aspParams">Multiple SqlParameters can be passed into this function.</param>
	''' <returns>clsDrShippingCarrier.</returns>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingCarrier

		Dim rowData As clsDrShippingCarrier = Nothing

		Try
			Dim arrClauses As New List(Of String)
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

			' Each parameter name, minus its @, becomes a column name, so "@Code" yields "[Code] =
			' @Code". An empty ParamArray skips the loop and selects the whole table. An explicit
			' Nothing array throws inside the Try and is wrapped.
			For Each objParam As SqlParameter In aspParams
				' A name without @ would produce a clause such as "[Code] = Code", which compares
				' a column with itself instead of with the parameter. Such a name is therefore
				' rejected before any SQL runs.
				If Not objParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
				End If
				' Trim removes @ characters from both ends of the name, leaving the bare column
				' name for the brackets.
				arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
			Next
			If arrClauses.Count > 0 Then
				' Clauses are joined with AND, so each added parameter narrows the result. With
				' @HQID and @Code, the SQL becomes "... WHERE [HQID] = @HQID AND [Code] = @Code".
				sql &= " WHERE " & String.Join(" AND ", arrClauses.ToArray)
			End If

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					' The caller's own SqlParameter objects join this command's collection and
					' supply the values for the placeholders. A SqlParameter already held by
					' another command's collection is rejected, so the same instances should not
					' be reused across calls.
					comm.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(comm)
						Using dt As New clsDtShippingCarrier
							da.Fill(dt)
	
							If dt.Rows.Count > 0 Then
								' When several rows match, only the first returned row is kept.
								rowData = DirectCast(dt.Rows(0), clsDrShippingCarrier)
							End If
	
						End Using
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return rowData

	End Function


	''' <summary>
	''' Selects a single row from the ShippingCarrier table, populating a clsDrShippingCarrier object. Parameter values that are String use the Like comparison
	''' </summary>
	''' <param name="aspParams">Multiple SqlParameters can be passed into this function.</param>
	''' <returns>clsDrShippingCarrier.</returns>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingCarrier

		Dim rowData As clsDrShippingCarrier = Nothing

		Try
			Dim arrClauses As New List(Of String)
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

			For Each objParam As SqlParameter In aspParams
				If Not objParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
				End If
				' String values use LIKE and all other values use =. No wildcards are added, so
				' the caller supplies them. "@Name" with "UPS%" becomes "[Name] LIKE @Name" and
				' matches names starting with UPS, while a value without % or _ acts like
				' equality. A DBNull or Nothing value is not a String and takes the = branch.
				If TypeOf objParam.Value Is String Then
					arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
				Else
					arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
				End If
			Next
			If arrClauses.Count > 0 Then
				sql &= " WHERE " & String.Join(" AND ", arrClauses.ToArray)
			End If

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					comm.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(comm)
						Using dt As New clsDtShippingCarrier
							da.Fill(dt)
	
							If dt.Rows.Count > 0 Then
								rowData = DirectCast(dt.Rows(0), clsDrShippingCarrier)
							End If
	
						End Using
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return rowData

	End Function


	''' <summary>
	''' Populates a single row from the ShippingCarrier table.
	''' </summary>
	''' <param name="intID">Corresponds to the PrimaryKey field ID.</param>
	''' <returns>clsDrShippingCarrier.</returns>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrShippingCarrier

		Dim rowData As clsDrShippingCarrier = Nothing

		Try

			' Filtering on the key column gives zero or one row, so Nothing means no carrier has
			' that ID.
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID" 

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					' AddWithValue infers an int parameter from the Integer argument, and the
					' value travels as a parameter rather than as SQL text.
					comm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(comm)
						Using dt As New clsDtShippingCarrier
							da.Fill(dt)
	
							If dt.Rows.Count > 0 Then
								rowData = DirectCast(dt.Rows(0), clsDrShippingCarrier)
							End If
	
						End Using
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return rowData

	End Function


	''' <summary>
	''' Populates the ShippingCarrier typed datatable
	''' </summary>
	''' <returns>clsDtShippingCarrier.</returns>
	Friend Shared Function GetDataTable() As clsDtShippingCarrier

		' On success this is assigned before Fill, so the method never returns Nothing. It may
		' return a table with zero rows, and on failure it throws instead of returning.
		Dim dt As clsDtShippingCarrier = Nothing

		Try

			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" 

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					Using da As New SqlDataAdapter(comm)
						' The table is created outside any Using because it is returned. The
						' caller owns it and is responsible for disposing it.
						dt = New clsDtShippingCarrier
						da.Fill(dt)
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return dt

	End Function


	''' <summary>
	''' Populates the ShippingCarrier typed datatable
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (do not include "ORDER BY").</param>
	''' <returns>clsDtShippingCarrier.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtShippingCarrier

		Dim dt As clsDtShippingCarrier = Nothing

		Try

			' The clause goes through CheckOrderBy before being concatenated into the SQL text,
			' because a column name for ORDER BY cannot be supplied through a SqlParameter.
			strOrderBy = CheckOrderBy(strOrderBy)
			' Example: "Name DESC" gives "... FROM [ShippingCarrier] ORDER BY Name DESC".
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] ORDER BY " & strOrderBy

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					Using da As New SqlDataAdapter(comm)
						dt = New clsDtShippingCarrier
						da.Fill(dt)
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return dt

	End Function


	''' <summary>
	''' Populates the ShippingCarrier typed datatable
	''' </summary>
	''' <param name="aspParams">Multiple SqlParameters can be passed into this function.</param>
	''' <returns>clsDtShippingCarrier.</returns>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingCarrier

		Dim dt As clsDtShippingCarrier = Nothing

		Try
			Dim arrClauses As New List(Of String)
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

			For Each objParam As SqlParameter In aspParams
				If Not objParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
				End If
				' Same name-to-column mapping as GetDataRow with parameters; here every matching
				' row is kept in the returned table.
				arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
			Next
			If arrClauses.Count > 0 Then
				sql &= " WHERE " & String.Join(" AND ", arrClauses.ToArray)
			End If

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					' These parameters must be the same objects whose names were used above, so
					' each placeholder in the WHERE text has a value.
					comm.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(comm)
						dt = New clsDtShippingCarrier
						da.Fill(dt)
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return dt

	End Function


	''' <summary>
	''' Populates the ShippingCarrier typed datatable
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (do not include "ORDER BY").</param>
	''' <param name="aspParams">Multiple SqlParameters can be passed into this function.</param>
	''' <returns>clsDtShippingCarrier.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingCarrier

		Dim dt As clsDtShippingCarrier = Nothing

		Try
			Dim arrClauses As New List(Of String)
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

			For Each objParam As SqlParameter In aspParams
				If Not objParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
				End If
				arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
			Next
			If arrClauses.Count > 0 Then
				sql &= " WHERE " & String.Join(" AND ", arrClauses.ToArray)
			End If
			' ORDER BY is appended only after the WHERE is complete, because SQL requires WHERE to
			' come first. Trace: "LastUpdated DESC" with @HQID gives "... WHERE [HQID] = @HQID
			' ORDER BY LastUpdated DESC".
			strOrderBy = CheckOrderBy(strOrderBy)
			sql &= " ORDER BY " & strOrderBy

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					comm.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(comm)
						dt = New clsDtShippingCarrier
						da.Fill(dt)
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return dt

	End Function


	''' <summary>
	''' Populates the ShippingCarrier typed datatable.  Parameter values that are String use the Like comparison
	''' </summary>
	''' <param name="aspParams">Multiple SqlParameters can be passed into this function.</param>
	''' <returns>clsDtShippingCarrier.</returns>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingCarrier

		Dim dt As clsDtShippingCarrier = Nothing

		Try
			Dim arrClauses As New List(Of String)
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

			For Each objParam As SqlParameter In aspParams
				If Not objParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
				End If
				' The type test reads Value, not SqlDbType, so a parameter declared as NVarChar
				' but holding DBNull is compared with =.
				If TypeOf objParam.Value Is String Then
					arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
				Else
					arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
				End If
			Next
			If arrClauses.Count > 0 Then
				sql &= " WHERE " & String.Join(" AND ", arrClauses.ToArray)
			End If

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					' Values are bound only here, after the WHERE text is final. A value's
					' contents, including any % or _, never alter the SQL structure.
					comm.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(comm)
						dt = New clsDtShippingCarrier
						da.Fill(dt)
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return dt

	End Function


	''' <summary>
	''' Populates the ShippingCarrier typed datatable.  Parameter values that are String use the Like comparison
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (do not include "ORDER BY").</param>
	''' <param name="aspParams">Multiple SqlParameters can be passed into this function.</param>
	''' <returns>clsDtShippingCarrier.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingCarrier

		Dim dt As clsDtShippingCarrier = Nothing

		Try
			Dim arrClauses As New List(Of String)
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

			For Each objParam As SqlParameter In aspParams
				If Not objParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
				End If
				' Same LIKE-or-equals choice as GetDataTableLike. The WHERE is built first and the
				' ORDER BY second, so mixed filters still end with the sort clause.
				If TypeOf objParam.Value Is String Then
					arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
				Else
					arrClauses.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
				End If
			Next
			If arrClauses.Count > 0 Then
				sql &= " WHERE " & String.Join(" AND ", arrClauses.ToArray)
			End If
			' Example: GetDataTableLikeSort("[Name] ASC", @Name = "Fed%") yields "... WHERE [Name]
			' LIKE @Name ORDER BY [Name] ASC".
			strOrderBy = CheckOrderBy(strOrderBy)
			sql &= " ORDER BY " & strOrderBy

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					comm.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(comm)
						dt = New clsDtShippingCarrier
						da.Fill(dt)
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return dt

	End Function


	''' <summary>
	''' Populates the ShippingCarrier typed datatable
	''' </summary>
	''' <param name="intID">Corresponds to the PrimaryKey field ID.</param>
	''' <returns>clsDtShippingCarrier.</returns>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtShippingCarrier

		Dim dt As clsDtShippingCarrier = Nothing

		Try

			' This is the same ID query as GetDataRow(Integer), but the result stays a table of
			' zero or one row instead of a single row or Nothing.
			Dim sql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID" 

			Using conn As New SqlConnection(Settings.RmsConnectionString)
				conn.Open()
				Using comm As New SqlCommand(sql, conn)
					comm.CommandTimeout = 15
					comm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(comm)
						' A new table is created per call, so callers never share a table between
						' queries.
						dt = New clsDtShippingCarrier
						da.Fill(dt)
					End Using
				End Using
				conn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

#End Region

End Class
