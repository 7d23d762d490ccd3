' Reads rows from the SupplierList table, with every method opening its own connection from
' Settings.RmsConnectionString, running one SELECT of the same nine columns, and filling a
' clsDtSupplierList typed table. The GetDataRow variants return the first row of that table or
' Nothing, while the GetDataTable variants hand the whole table to the caller. Filters arrive as
' SqlParameter objects whose names double as column names. They become equality tests, or LIKE
' tests for string values in the Like variants, joined with AND. Sort variants append a
' caller-supplied ORDER BY after a pattern check. No state is kept between calls, so the methods
' can be called in any order.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSupplierList

	''' <summary>
	''' Returns the first row of the unfiltered table, or Nothing when the table is empty. With no
	''' ORDER BY, which row comes first is up to SQL Server.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrSupplierList
		Dim drToReturn As clsDrSupplierList = Nothing

		Try
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			' The connection lives only for this call. If Open or Fill throws, the explicit Close
			' below is skipped and the Using block's disposal closes the connection instead.
			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					' A query running longer than 15 seconds raises a SqlException, which the
					' general handler below wraps.
					comSqlCommand.CommandTimeout = 15

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						Using dtDataTable As New clsDtSupplierList()
							' Fill matches result columns to the typed table's columns by name.
							adpDataAdapter.Fill(dtDataTable)

							If dtDataTable.Rows.Count > 0 Then
								' The cast succeeds only if clsDtSupplierList creates its rows as
								' clsDrSupplierList.
								drToReturn = CType(dtDataTable.Rows(0), clsDrSupplierList)
							End If
						End Using
					End Using
				End Using

				cnnSqlConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' Thread aborts are rethrown untouched so the general handler below does not wrap
			' them.
			Throw
		Catch ex As Exception
			' Wraps any connection, command or fill failure with the method name and table,
			' keeping the original as InnerException.
			Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return drToReturn
	End Function

	''' <summary>
	''' Returns the first row matching all supplied parameters, each one an equality test on the
	''' column named after it. Called with no parameters, it reads the unfiltered table, like the
	''' parameterless overload.
	''' </summary>
	Friend Shared Function GetDataRow(ParamArray aspParams() As SqlParameter) As clsDrSupplierList
		Dim drToReturn As clsDrSupplierList = Nothing

		Try
			Dim listCriteria As New List(Of String)
			Dim spCurrent As SqlParameter
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"
			For Each spCurrent In aspParams
				' The name must start with '@' because it serves both as the placeholder in the
				' SQL text and, with the '@' trimmed, as the column name.
				If Not spCurrent.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
				Else
					' Example: a parameter named @SupplierID gives the criterion [SupplierID] =
					' @SupplierID.
					listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
				End If
			Next
			If listCriteria.Count > 0 Then
				' Two parameters @ItemID and @SupplierID yield WHERE [ItemID] = @ItemID AND
				' [SupplierID] = @SupplierID. With none, no WHERE is added and all rows are read.
				strSql &= " WHERE " & Join(listCriteria.ToArray(), " AND ")
			End If

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					' AddRange attaches the caller's SqlParameter objects themselves to this
					' command's collection. Adding the same objects to another command while this
					' one still holds them raises ArgumentException.
					comSqlCommand.Parameters.AddRange(aspParams)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						Using dtDataTable As New clsDtSupplierList()
							adpDataAdapter.Fill(dtDataTable)

							If dtDataTable.Rows.Count > 0 Then
								drToReturn = CType(dtDataTable.Rows(0), clsDrSupplierList)
							End If
						End Using
					End Using
				End Using

				cnnSqlConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The missing-'@' ApplicationException thrown above is also caught here, so callers
			' receive it as the InnerException of this outer exception.
			Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return drToReturn
	End Function
	''' <summary>
	''' Works like the filtered GetDataRow, except that string-valued parameters become LIKE tests,
	''' so callers can put wildcard patterns in the value.
	''' </summary>
	Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlParameter) As clsDrSupplierList
		Dim drToReturn As clsDrSupplierList = Nothing

		Try
			Dim listCriteria As New List(Of String)
			Dim spCurrent As SqlParameter
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"
			For Each spCurrent In aspParams
				If Not spCurrent.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
				Else
					' Only the runtime type of Value decides the operator. A Value of "AB%" for
					' @ReorderNumber gives [ReorderNumber] LIKE @ReorderNumber, while an Int32 for
					' @ItemID gives [ItemID] = @ItemID. A string with no wildcards still goes
					' through LIKE and behaves much like equality. A DBNull value takes the
					' equality branch, and = against NULL matches no rows.
					If TypeOf spCurrent.Value Is String Then
						listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
					Else
						listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
					End If
				End If
			Next
			If listCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(listCriteria.ToArray(), " AND ")
			End If

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					comSqlCommand.Parameters.AddRange(aspParams)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						Using dtDataTable As New clsDtSupplierList()
							adpDataAdapter.Fill(dtDataTable)

							If dtDataTable.Rows.Count > 0 Then
								drToReturn = CType(dtDataTable.Rows(0), clsDrSupplierList)
							End If
						End Using
					End Using
				End Using

				cnnSqlConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return drToReturn
	End Function
	''' <summary>
	''' Fetches the row whose ID equals intID, or Nothing if no row matches.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrSupplierList
		Dim drToReturn As clsDrSupplierList = Nothing

		Try
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] WHERE [ID] = @ID"

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Int32 argument, so the comparison
					' with [ID] needs no conversion on the server side.
					comSqlCommand.Parameters.AddWithValue("@ID", intID)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						Using dtDataTable As New clsDtSupplierList()
							adpDataAdapter.Fill(dtDataTable)

							If dtDataTable.Rows.Count > 0 Then
								drToReturn = CType(dtDataTable.Rows(0), clsDrSupplierList)
							End If
						End Using
					End Using
				End Using

				' Reached only when the query succeeds; otherwise the Using block's disposal
				' closes the connection.
				cnnSqlConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return drToReturn
	End Function


	''' <summary>
	''' Returns every row of SupplierList in a new table. The table is not disposed here, so its
	''' lifetime passes to the caller.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtSupplierList
		Dim dt As clsDtSupplierList

		Try
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						' The table is created inside the Try. If anything fails, the method
						' throws instead of reaching Return, so dt is never returned unassigned.
						dt = New clsDtSupplierList

						adpDataAdapter.Fill(dt)
					End Using
				End Using

				cnnSqlConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wraps the failure with the method name and table, keeping the original as
			' InnerException.
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all rows ordered by strOrderBy. The expression is checked against the pattern before
	''' it is concatenated into the query.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSupplierList
		Dim dt As clsDtSupplierList

		Try
			' ORDER BY cannot be a SQL parameter, so the text is concatenated. The pattern admits
			' only comma-separated column names, bracketed or dotted, each with an optional ASC or
			' DESC. "[Cost] DESC, ItemID" passes, while anything else, such as quotes, semicolons,
			' dashes, parentheses or further keywords, throws.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				' This exception is caught by the general handler below and becomes the
				' InnerException of the wrapped error.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' The validated text is appended verbatim, so the column names in it must exist in
			' SupplierList. Otherwise the server rejects the query, and the rejection surfaces as
			' the wrapped exception.
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] ORDER BY " & strOrderBy

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						dt = New clsDtSupplierList

						adpDataAdapter.Fill(dt)
					End Using
				End Using

				cnnSqlConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all rows matching every supplied parameter by equality. The WHERE clause is built
	''' the same way as in the filtered GetDataRow.
	''' </summary>
	Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtSupplierList
		Dim dt As clsDtSupplierList

		Try
			Dim listCriteria As New List(Of String)
			Dim spCurrent As SqlParameter
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"
			For Each spCurrent In aspParams
				If Not spCurrent.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
				Else
					listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
				End If
			Next
			If listCriteria.Count > 0 Then
				' With an empty parameter list, no WHERE is added and the whole table is returned.
				strSql &= " WHERE " & Join(listCriteria.ToArray(), " AND ")
			End If

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					' The placeholders in the WHERE text only resolve because these same
					' parameters are attached to the command.
					comSqlCommand.Parameters.AddRange(aspParams)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						dt = New clsDtSupplierList

						adpDataAdapter.Fill(dt)
					End Using
				End Using

				cnnSqlConnection.Close()

			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Combines the equality filter of GetDataTable with a validated ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtSupplierList
		Dim dt As clsDtSupplierList

		Try
			Dim listCriteria As New List(Of String)
			Dim spCurrent As SqlParameter
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"
			For Each spCurrent In aspParams
				If Not spCurrent.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
				Else
					listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
				End If
			Next
			If listCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(listCriteria.ToArray(), " AND ")
			End If
			' The sort check runs after the WHERE text is built but before the connection opens,
			' so a bad sort expression fails without any database round trip.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' ORDER BY must follow WHERE in T-SQL, so it is appended last. For example, @ItemID
			' with "[Cost] DESC" gives … WHERE [ItemID] = @ItemID ORDER BY [Cost] DESC.
			strSql &= " ORDER BY " & strOrderBy

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					comSqlCommand.Parameters.AddRange(aspParams)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						dt = New clsDtSupplierList

						adpDataAdapter.Fill(dt)
					End Using
				End Using

				cnnSqlConnection.Close()

			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all rows matching the parameters, with string values compared by LIKE and all others
	''' by equality, as in GetDataRowLike.
	''' </summary>
	Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtSupplierList
		Dim dt As clsDtSupplierList

		Try
			Dim listCriteria As New List(Of String)
			Dim spCurrent As SqlParameter
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"
			For Each spCurrent In aspParams
				If Not spCurrent.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
				Else
					' The choice depends on each parameter's Value, so one call can mix LIKE and =
					' criteria, for example [ReorderNumber] LIKE @ReorderNumber AND [SupplierID] =
					' @SupplierID.
					If TypeOf spCurrent.Value Is String Then
						listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
					Else
						listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
					End If
				End If
			Next
			If listCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(listCriteria.ToArray(), " AND ")
			End If

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					comSqlCommand.Parameters.AddRange(aspParams)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						dt = New clsDtSupplierList

						adpDataAdapter.Fill(dt)
					End Using
				End Using

				cnnSqlConnection.Close()

			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Filters like GetDataTableLike, then orders the rows by the validated strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtSupplierList
		Dim dt As clsDtSupplierList

		Try
			Dim listCriteria As New List(Of String)
			Dim spCurrent As SqlParameter
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"
			For Each spCurrent In aspParams
				If Not spCurrent.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
				Else
					If TypeOf spCurrent.Value Is String Then
						listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
					Else
						listCriteria.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
					End If
				End If
			Next
			If listCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(listCriteria.ToArray(), " AND ")
			End If
			' The pattern is the same one used by the other sort methods, so any expression
			' accepted there is accepted here.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' The ORDER BY comes after the WHERE clause built from the LIKE and equality criteria
			' above.
			strSql &= " ORDER BY " & strOrderBy

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					comSqlCommand.Parameters.AddRange(aspParams)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						dt = New clsDtSupplierList

						adpDataAdapter.Fill(dt)
					End Using
				End Using

				cnnSqlConnection.Close()

			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns a table holding the row with the given ID, or an empty table when none matches, for
	''' callers that need a table rather than a single row.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtSupplierList
		Dim dt As clsDtSupplierList

		Try
			Dim strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] WHERE [ID] = @ID"

			Using cnnSqlConnection As New SqlConnection(Settings.RmsConnectionString)
				cnnSqlConnection.Open()

				Using comSqlCommand As New SqlCommand(strSql, cnnSqlConnection)
					comSqlCommand.CommandTimeout = 15
					' The same @ID placeholder and Int32 binding are used as in the single-row
					' GetDataRow(intID).
					comSqlCommand.Parameters.AddWithValue("@ID", intID)

					Using adpDataAdapter As New SqlDataAdapter(comSqlCommand)
						dt = New clsDtSupplierList

						adpDataAdapter.Fill(dt)
					End Using
				End Using

				cnnSqlConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wraps the failure with the method name and table, keeping the original as
			' InnerException.
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

End Class
