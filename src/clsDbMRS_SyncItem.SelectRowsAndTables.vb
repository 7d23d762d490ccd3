' Reads rows of the MRS_SyncItem table through SqlClient into the typed table clsDtMRS_SyncItem,
' and returns either the first row as clsDrMRS_SyncItem or the whole table. Every method selects
' the same seven columns, opens its own connection from Settings.RmsConnectionString and sets a
' 15-second command timeout. The parameter overloads build a WHERE clause from the names of the
' SqlParameter objects passed in, joining equality or LIKE tests with AND. The Sort variants
' append an ORDER BY only after the text passes a regular-expression check. Failures other than a
' thread abort are rethrown as ApplicationException, with the original kept as the inner
' exception.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMRS_SyncItem

#Region " Select Methods "

	''' <summary>
	''' Returns the first row of an unfiltered select, or Nothing when the table is empty. There is
	''' no ORDER BY, so which row comes first is left to the server.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrMRS_SyncItem
	
		Dim drData As clsDrMRS_SyncItem = Nothing
	
		Try
		
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15

					Using daData As New SqlDataAdapter(cmExec)
						Using dtData As New clsDtMRS_SyncItem
							daData.Fill(dtData)

							If (dtData.Rows.Count > 0) Then
								' The cast expects the typed table to hold clsDrMRS_SyncItem rows.
								' If it does not, the InvalidCastException is wrapped by the
								' generic Catch below.
								drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)
							End If
						End Using
					End Using
				End Using

				' End Using disposal also closes the connection, so the connection is still
				' released when an exception skips this line.
				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' The abort is rethrown unchanged so that the generic handler below does not turn it
			' into an ApplicationException.
			Throw

		Catch ex As Exception
			' The message gets a fixed prefix, and the original exception stays reachable through
			' InnerException for callers that need the SQL error details.
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return drData
	
	End Function
	
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_SyncItem
	
		Dim drData As clsDrMRS_SyncItem = Nothing
	
		Try

			Dim liParams As New List(Of String)
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			For Each spParam As SqlParameter In aspParams
				' The name check runs before any connection is opened. Because this Throw sits
				' inside the Try, the generic Catch wraps it a second time with the retrieval
				' message.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Trim removes every leading and trailing '@', so "@SyncID" becomes the column
					' [SyncID]. The name is placed in the SQL text as an identifier, while the
					' value is sent only as a parameter.
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (liParams.Count > 0) Then
				' Conditions are joined with AND only, so each parameter narrows the result
				' further.
				strSQL &= " WHERE " & Join(liParams.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					' The same parameter objects whose names built the WHERE text are attached
					' here, so each placeholder in the SQL has a bound value.
					cmExec.Parameters.AddRange(aspParams)

					Using daData As New SqlDataAdapter(cmExec)
						Using dtData As New clsDtMRS_SyncItem
							daData.Fill(dtData)

							If (dtData.Rows.Count > 0) Then
								drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)
							End If
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return drData
		
	End Function

	''' <summary>
	''' Works like the parameter overload of GetDataRow, except that string values are compared with
	''' LIKE. The caller supplies any wildcards in the value: "Acme%" matches names starting with
	''' Acme, while "Acme" with no wildcard matches only that text. Values that are not strings,
	''' including Nothing or DBNull, still use "=".
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_SyncItem
	
		Dim drData As clsDrMRS_SyncItem = Nothing
	
		Try

			Dim liParams As New List(Of String)
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf (TypeOf spParam.Value Is String) Then
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (liParams.Count > 0) Then
				strSQL &= " WHERE " & Join(liParams.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					' The parameter values are bound here, after the filter text is complete.
					cmExec.Parameters.AddRange(aspParams)

					Using daData As New SqlDataAdapter(cmExec)
						Using dtData As New clsDtMRS_SyncItem
							daData.Fill(dtData)

							If (dtData.Rows.Count > 0) Then
								drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)
							End If
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return drData
		
	End Function

	''' <summary>
	''' Looks up rows by SyncItemID and returns the first match, or Nothing when none exists.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intSyncItemID As Integer) As clsDrMRS_SyncItem
		
		Dim drData As clsDrMRS_SyncItem = Nothing
	
		Try
		
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem] " & _
				"WHERE [SyncItemID] = @SyncItemID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Integer argument.
					cmExec.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

					Using daData As New SqlDataAdapter(cmExec)
						Using dtData As New clsDtMRS_SyncItem
							daData.Fill(dtData)

							If (dtData.Rows.Count > 0) Then
								drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)
							End If
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return drData
	
	End Function
	
	''' <summary>
	''' Returns every row in server order. An empty table, not Nothing, is returned when there are
	''' no rows.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtMRS_SyncItem
		
		' The variable needs no initial value because every path that leaves the Try without
		' assigning it throws.
		Dim dtData As clsDtMRS_SyncItem
	
		Try
		
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15

					Using daData As New SqlDataAdapter(cmExec)
						' The table is created inside the adapter's Using block but is not
						' disposed there, because it is handed to the caller.
						dtData = New clsDtMRS_SyncItem
							daData.Fill(dtData)
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return dtData
	
	End Function

	''' <summary>
	''' Returns every row ordered by caller-supplied text. That text must be concatenated into the
	''' SQL, because SQL Server parameters carry values and cannot name columns. Only the
	''' regular-expression check below limits what reaches the query.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtMRS_SyncItem
		
		Dim dtData As clsDtMRS_SyncItem
	
		Try 

			' Only a comma-separated list of column names, each optionally followed by ASC or DESC,
			' passes. "[Total] DESC, [InvoiceNumber]" is accepted, while a value containing a quote,
			' semicolon, hyphen or extra word throws. An empty string fails because the pattern needs at least one
			' character. A null value makes Regex.IsMatch throw, and that exception is wrapped
			' below.
			If Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				' This throw happens inside the Try, so callers receive it wrapped in the generic
				' retrieval message, with this message as the inner exception.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem] " & _
				"ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15

					Using daData As New SqlDataAdapter(cmExec)
						dtData = New clsDtMRS_SyncItem
							daData.Fill(dtData)
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return dtData
		
	End Function
	
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem
		
		Dim dtData As clsDtMRS_SyncItem
	
		Try

			Dim liParams As New List(Of String)
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (liParams.Count > 0) Then
				strSQL &= " WHERE " & Join(liParams.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					cmExec.Parameters.AddRange(aspParams)

					Using daData As New SqlDataAdapter(cmExec)
						dtData = New clsDtMRS_SyncItem
							daData.Fill(dtData)
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return dtData
		
	End Function

	''' <summary>
	''' Combines the equality filter with a validated sort. The WHERE clause is built first because
	''' SQL requires it to come before ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem
		
		Dim dtData As clsDtMRS_SyncItem
	
		Try

			Dim liParams As New List(Of String)
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (liParams.Count > 0) Then
				strSQL &= " WHERE " & Join(liParams.ToArray(), " AND ")
			End If

			' Uses the same pattern as the single-argument sort method. The pattern allows dotted
			' and bracketed names such as "dbo.[Total] desc", and a bracketed name may contain
			' spaces. The check runs before any connection is opened.
			If Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			' Example result: "SELECT ... FROM [MRS_SyncItem] WHERE [SyncID] = @SyncID ORDER BY
			' [Total] DESC".
			strSQL &= " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					' Only the filter parameters are bound, because the ORDER BY text contains no
					' placeholders.
					cmExec.Parameters.AddRange(aspParams)

					Using daData As New SqlDataAdapter(cmExec)
						dtData = New clsDtMRS_SyncItem
							daData.Fill(dtData)
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return dtData
		
	End Function
	
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem
		
		Dim dtData As clsDtMRS_SyncItem
	
		Try

			Dim liParams As New List(Of String)
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf (TypeOf spParam.Value Is String) Then
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (liParams.Count > 0) Then
				strSQL &= " WHERE " & Join(liParams.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					cmExec.Parameters.AddRange(aspParams)

					Using daData As New SqlDataAdapter(cmExec)
						dtData = New clsDtMRS_SyncItem
							daData.Fill(dtData)
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return dtData
		
	End Function

	''' <summary>
	''' Applies the LIKE-or-equality filter of GetDataTableLike, then the same validated ORDER BY as
	''' GetDataTableSort, in that order in the SQL text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem
		
		Dim dtData As clsDtMRS_SyncItem
	
		Try

			Dim liParams As New List(Of String)
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf (TypeOf spParam.Value Is String) Then
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (liParams.Count > 0) Then
				strSQL &= " WHERE " & Join(liParams.ToArray(), " AND ")
			End If

			If Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			strSQL &= " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					cmExec.Parameters.AddRange(aspParams)

					Using daData As New SqlDataAdapter(cmExec)
						dtData = New clsDtMRS_SyncItem
							daData.Fill(dtData)
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return dtData
		
	End Function

	''' <summary>
	''' Returns every row whose SyncItemID equals the argument, as a table. The table is empty
	''' rather than Nothing when there is no match.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intSyncItemID As Integer) As clsDtMRS_SyncItem
		
		Dim dtData As clsDtMRS_SyncItem
	
		Try
		
			Dim strSQL As String
			strSQL = _
				"SELECT " & _
					"[SyncItemID], " & _
					"[SyncID], " & _
					"[Action], " & _
					"[InvoiceNumber], " & _
					"[CompanyName], " & _
					"[PONumber], " & _
					"[Total] " & _
				"FROM [MRS_SyncItem] " & _
				"WHERE [SyncItemID] = @SyncItemID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmExec As New SqlCommand(strSQL, cn)
					cmExec.CommandTimeout = 15
					' The id is bound as an inferred Int parameter, just as in the single-row
					' lookup by id.
					cmExec.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

					Using daData As New SqlDataAdapter(cmExec)
						dtData = New clsDtMRS_SyncItem
							daData.Fill(dtData)
					End Using
				End Using

				cn.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)

		End Try

		Return dtData
		
	End Function

#End Region
	
End Class
