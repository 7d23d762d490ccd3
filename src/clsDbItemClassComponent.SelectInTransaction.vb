' Reads rows of the ItemClassComponent table through a connection and transaction supplied by the
' caller, and returns them as a single typed row, a typed table or a typed dataset. Every method
' selects the same ten columns and fills the result through a SqlDataAdapter with a 15-second
' command timeout. A method can narrow the rows by ID or by a list of SqlParameters whose names
' also serve as column names, and can add an ORDER BY text written by the caller. Nothing here
' commits, rolls back or disposes the connection or the transaction; each command is simply
' enlisted in the transaction passed in. Failures other than thread aborts come back as an
' ApplicationException that carries the original exception as InnerException.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.VisualBasic

''' <summary>
''' ItemClassComponent table data access component.
''' </summary>
Partial Friend NotInheritable Class clsDbItemClassComponent

#Region "Public Functions"

	''' <summary>
	''' Fetch the data into a data row.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDrItemClassComponent
		' Stays Nothing unless the query returns at least one row, so a Nothing result tells the
		' caller that nothing matched.
		Dim drItemClassComponent As clsDrItemClassComponent = Nothing
		Try
			' Holds one condition per parameter; they are joined with AND later. An empty list
			' means no WHERE clause, so every row is read. If a caller passes Nothing instead of
			' an array, the For Each below throws a NullReferenceException, which is wrapped like
			' any other error.
			Dim astrParamWhereClauses As New List(Of String)
			' The same column list appears in every method here, so a new table column must be
			' added to each of these strings before any of them will read it.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Loop through each parameter and add the where clauses matching parameters.
			For Each spParam As SqlParameter In aspParams

				' Check parameter name mistakes.
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try, so the general Catch below wraps it again. A
					' parameter named "ItemID" therefore surfaces as
					' "clsDbItemClassComponent.GetDataRow: Error retrieving data from table ...:
					' Parameter name missing leading '@'. Parameter: ItemID".
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Build the where clause.
				If TypeOf spParam.Value Is String Then
					' The parameter name without its '@' becomes the column name. String values
					' are compared with LIKE, so the caller supplies any wildcards. For example,
					' @Detail1 = "Red%" yields "[Detail1] LIKE @Detail1" and matches values that
					' start with Red, while "Red" with no wildcard behaves like an equality test.
					astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Any value that is not a String, including Nothing or DBNull, gets an
					' equality test. For example, @ItemClassID = 12 becomes "[ItemClassID] =
					' @ItemClassID".
					astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' If there were where clauses, add them to the SQL.
			If astrParamWhereClauses.Count > 0 Then
				' With @ItemClassID and @Detail1 supplied, the statement ends "WHERE [ItemClassID]
				' = @ItemClassID AND [Detail1] LIKE @Detail1", so a row must meet every condition.
				strSql &= " WHERE " & Join(astrParamWhereClauses.ToArray(), " AND ")
			End If

			' The command is enlisted in the supplied transaction, which SqlClient requires when
			' the connection has a pending local transaction. The read therefore sees rows written
			' earlier in that transaction.
			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				' The limit is fifteen seconds; a query that runs longer raises a SqlException,
				' which the Catch below wraps.
				cmdSelect.CommandTimeout = 15
				' The caller's own SqlParameter objects go into this command's collection and
				' supply the values for the placeholders built above, so each name must match its
				' placeholder exactly.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					Using dt As New clsDtItemClassComponent
						daSelect.Fill(dt)
						If dt.Rows.Count > 0 Then
							' Only the first row is kept; with no ORDER BY, the server decides
							' which of several matches comes first. The cast relies on
							' clsDtItemClassComponent creating its rows as
							' clsDrItemClassComponent; an InvalidCastException here would be
							' wrapped like any other error.
							drItemClassComponent = CType(dt.Rows(0), clsDrItemClassComponent)
						End If
					End Using
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not turned into an ApplicationException.
			' This Catch must stay ahead of the general one, because VB uses the first Catch that
			' matches.
			Throw
		Catch ex As Exception
			' The message prefix is fixed text, and the original exception is kept as
			' InnerException so the real cause can still be found.
			Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		' Returns Nothing when no row matched the filters.
		Return drItemClassComponent
	End Function

	''' <summary>
	''' Return a single row by primary key.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, intID As Integer) As clsDrItemClassComponent
		Dim drItemClassComponent As clsDrItemClassComponent = Nothing
		Try
			' Filters on the ID column only, so at most the first matching row is returned.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					Using dt As New clsDtItemClassComponent
						daSelect.Fill(dt)
						If dt.Rows.Count > 0 Then
							' A missing ID leaves the result as Nothing rather than raising an
							' error, so callers must check for Nothing.
							drItemClassComponent = CType(dt.Rows(0), clsDrItemClassComponent)

						End If

					End Using
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return drItemClassComponent
	End Function

	''' <summary>
	''' Return all rows in the table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) _
	 As clsDtItemClassComponent
		' Assigned only inside the Using block. Every path that skips the assignment ends in a
		' throw, so the Return below never sees an unassigned table.
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			' There is no WHERE clause, so the whole table is read into memory in one call.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					' A table with no rows produces an empty result, not Nothing.
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Return all rows in the table using a custom orderby.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtItemClassComponent
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			' strOrderBy is inserted after ORDER BY exactly as given, so it must be a valid SQL
			' ordering list such as "[ItemID], [Quantity] DESC". An empty string leaves a bare
			' ORDER BY, and the resulting SQL error is wrapped by the Catch.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Fetch the data into a datatable.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			Dim astrParamWhereClauses As New List(Of String)
			' Unlike the Like variants, this turns every parameter into an equality test whatever
			' its value type, so '%' or '_' in a string value is compared as a literal character.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Loop through each parameter and add the where clauses matching parameters.
			For Each spParam As SqlParameter In aspParams

				' Check parameter name mistakes.
				If Not spParam.ParameterName.StartsWith("@") Then
					' Checked before any SQL runs, so the first badly named parameter stops the
					' whole call and is wrapped by the Catch below.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Build the where clause.
				astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' If there were where clauses, add them to the SQL.
			If astrParamWhereClauses.Count > 0 Then
				' With no parameters the query returns every row, the same as the overload without
				' parameters.
				strSql &= " WHERE " & Join(astrParamWhereClauses.ToArray(), " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' The parameters are attached after the SQL text is built; each placeholder in the
				' WHERE clause gets its value from the parameter with the same name.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Fetch the data into a datatable using a custom orderby.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			Dim astrParamWhereClauses As New List(Of String)
			' Filters with equality only, like the parameterized GetDataTable, and adds the
			' caller's ordering at the end.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Loop through each parameter and add the where clauses matching parameters.
			For Each spParam As SqlParameter In aspParams

				' Check parameter name mistakes.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Build the where clause.
				astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' If there were where clauses, add them to the SQL.
			If astrParamWhereClauses.Count > 0 Then
				strSql &= " WHERE " & Join(astrParamWhereClauses.ToArray(), " AND ")
			End If
			' ORDER BY is appended after the WHERE clause because SQL requires it last. For
			' example, @ItemClassID = 4 with "[ItemID]" gives "... WHERE [ItemClassID] =
			' @ItemClassID ORDER BY [ItemID]".
			strSql &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Fetch the data into a datatable using "Like" comparisons for strings.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			Dim astrParamWhereClauses As New List(Of String)
			' Builds its filters the same way as GetDataRowLike, with LIKE for strings and =
			' otherwise, but returns all matching rows.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Loop through each parameter and add the where clauses matching parameters.
			For Each spParam As SqlParameter In aspParams

				' Check parameter name mistakes.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Build the where clause.
				If TypeOf spParam.Value Is String Then
					astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' If there were where clauses, add them to the SQL.
			If astrParamWhereClauses.Count > 0 Then
				' Conditions are joined with AND, so adding a LIKE parameter can only narrow the
				' result.
				strSql &= " WHERE " & Join(astrParamWhereClauses.ToArray(), " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Fetch the data into a datatable using custom orderby and "Like" comparisons for strings.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			Dim astrParamWhereClauses As New List(Of String)
			' Combines LIKE filtering for string values with the caller's ordering text.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Loop through each parameter and add the where clauses matching parameters.
			For Each spParam As SqlParameter In aspParams

				' Check parameter name mistakes.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Build the where clause.
				If TypeOf spParam.Value Is String Then
					astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' If there were where clauses, add them to the SQL.
			If astrParamWhereClauses.Count > 0 Then
				strSql &= " WHERE " & Join(astrParamWhereClauses.ToArray(), " AND ")
			End If
			' Added only after the whole WHERE clause is built, so the ordering text never ends up
			' between conditions.
			strSql &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Return the row for the unique keys.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, intID As Integer) As clsDtItemClassComponent
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			' Returns a table rather than a row; the table holds zero rows when no ID matches.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Return the row for the unique keys with a custom orderby order.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, intID As Integer) As clsDtItemClassComponent
		Dim dtItemClassComponent As clsDtItemClassComponent
		Try
			' The caller's ordering text follows the ID filter exactly as given.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dtItemClassComponent = New clsDtItemClassComponent
					daSelect.Fill(dtItemClassComponent)
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtItemClassComponent
	End Function

	''' <summary>
	''' Return all rows in the table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsItemClassComponent
		Dim dsItemClassComponent As clsDsItemClassComponent
		Try
			' Reads every row, like the parameterless GetDataTable, but delivers the rows inside
			' the typed dataset.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dsItemClassComponent = New clsDsItemClassComponent
					' Passing a table name makes the adapter put the rows in the dataset's
					' ItemClassComponent table; if the typed dataset has no table by that name,
					' the adapter adds one.
					daSelect.Fill(dsItemClassComponent, "ItemClassComponent")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dsItemClassComponent
	End Function

	''' <summary>
	''' Return all rows in the table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsItemClassComponent
		Dim dsItemClassComponent As clsDsItemClassComponent
		Try
			' The ordering text is appended to a query that has no filter, so the whole table is
			' returned in the caller's order.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dsItemClassComponent = New clsDsItemClassComponent
					' Fills the same named table as GetDataSet, so callers read the rows from the
					' ItemClassComponent table in either case.
					daSelect.Fill(dsItemClassComponent, "ItemClassComponent")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dsItemClassComponent
	End Function

	''' <summary>
	''' Fetch the data into a dataset.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
		Dim dsItemClassComponent As clsDsItemClassComponent
		Try
			Dim astrParamWhereClauses As New List(Of String)
			' Filters with equality only, as the parameterized GetDataTable does, and places the
			' result in the dataset's ItemClassComponent table.
			Dim strSql As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3]" & _
		 ", [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Loop through each parameter and add the where clauses matching parameters.
			For Each spParam As SqlParameter In aspParams

				' Check parameter name mistakes.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Build the where clause.
				astrParamWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' If there were where clauses, add them to the SQL.
			If astrParamWhereClauses.Count > 0 Then
				' With no parameters the WHERE clause is left out and the dataset receives every
				' row.
				strSql &= " WHERE " & Join(astrParamWhereClauses.ToArray(), " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' The parameters whose names were checked above are the ones bound to the command
				' here.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlDataAdapter(cmdSelect)
					dsItemClassComponent = New clsDsItemClassComponent
					daSelect.Fill(dsItemClassComponent, "ItemClassComponent")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		' Reached only after a successful Fill, so the dataset is never Nothing here, though its
		' table may hold no rows.
		Return dsItemClassComponent
	End Function

#End Region

End Class
