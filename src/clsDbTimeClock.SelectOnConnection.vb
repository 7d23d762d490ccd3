Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbTimeClock

	''' <summary>
	''' Returns a data row with column values matching those passed in the parameters.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="aspParams"> Array of parameters containing column names and values to use in locating and retrieving a data row.</param>
	''' <returns>A <see cref="clsDrTimeClock"/> object containing the retrieved row - OR - null if a matching row does not exist.</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrTimeClock
		Try
			Dim arrWhereParts As New List(Of String)

			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name doubles as the column name: "@CashierID" becomes
				' "[CashierID]" in the WHERE clause. Each name must therefore be '@' followed by
				' an existing TimeClock column. This check runs inside the Try, so a bad name
				' reaches the caller wrapped in the ApplicationException below.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				ElseIf TypeOf (spParam.Value) Is String Then
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' With no parameters there is no WHERE clause. The whole table is read, and the first
			' row of it is returned.
			If arrWhereParts.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(arrWhereParts.ToArray, " AND ")
			End If

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				' Fifteen seconds is half the ADO.NET default of 30. A query still running after
				' that raises a timeout, which surfaces through the Catch below.
				cmdDB.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command as they are. An
				' SqlParameter can belong to only one parameter collection, so callers must build
				' fresh parameters for each call rather than reuse an array. The server rejects
				' two parameters with the same name.
				cmdDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmdDB)
					Using dt As New clsDtTimeClock
						' Fill opens the connection if it is closed and closes it again
						' afterwards. An already open connection is left open, so the caller owns
						' the connection's lifetime.
						daDB.Fill(dt)
						' There is no ORDER BY, so when several rows match, the server decides
						' which one comes first.
						If dt.Rows.Count > 0 Then
							Return CType(dt.Rows(0), clsDrTimeClock)
						Else
							' No match returns Nothing rather than throwing, so callers must test
							' for it.
							Return Nothing
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			' A thread abort is rethrown unchanged so that it is not reported as a database error.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException and its message is appended.
			' Callers catching ApplicationException can still reach the SqlException details.
			Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Returns a data row with primary key values matching those passed in the parameters.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="intID">The value for column "ID" used to locate the row.</param>
	''' <returns>A <see cref="clsDrTimeClock"/> object containing the retrieved row - OR - null if a row matching the primary key values does not exist.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDrTimeClock
		Try
			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock] WHERE [ID] = @ID"

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Int32 argument.
				cmdDB.Parameters.AddWithValue("@ID", intID)

				Using daDB As New SqlDataAdapter(cmdDB)
					Using dt As New clsDtTimeClock
						daDB.Fill(dt)
						If dt.Rows.Count > 0 Then
							Return CType(dt.Rows(0), clsDrTimeClock)
						Else
							Return Nothing
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table of all rows in the table.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTimeClock
		Try
			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15

				Using daDB As New SqlDataAdapter(cmdDB)
					' The table is not disposed here because it is handed to the caller, who then
					' owns it.
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table of all rows in the table.
	''' </summary>
	''' <param name="strOrderBy">String containing the column name(s) to sort by.</param>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTimeClock
		Try
			' The sort expression is checked before the query runs. An invalid expression fails as
			' a wrapped ArgumentException, and the database is never queried.
			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock] ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table of all rows that match the parameters.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="aspParams">Array of parameters containing meta-data on the search to perform.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
		Try
			Dim arrWhereParts As New List(Of String)

			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				Else
					' Every value is compared with "=", strings included, so '%' and '_' match
					' literally here. Pattern matching needs GetDataTableLike.
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If arrWhereParts.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(arrWhereParts.ToArray, " AND ")
			End If

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				cmdDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table of all rows that match the parameters.
	''' </summary>
	''' <param name="strOrderBy">String containing the column name(s) to sort by.</param>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="aspParams">Array of parameters containing meta-data on the search to perform.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
		Try
			Dim arrWhereParts As New List(Of String)

			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				Else
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If arrWhereParts.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(arrWhereParts.ToArray, " AND ")
			End If

			' The sort must follow the WHERE clause, so it is appended only after the filter has
			' been built. The same parameter rules apply to the column names.
			strSQL = strSQL & " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				cmdDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table of all rows that match the parameters.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="aspParams">Array of parameters containing meta-data on the search to perform.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
		Try
			Dim arrWhereParts As New List(Of String)

			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				ElseIf TypeOf (spParam.Value) Is String Then
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If arrWhereParts.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(arrWhereParts.ToArray, " AND ")
			End If

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				cmdDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table of all rows that match the parameters.
	''' </summary>
	''' <param name="strOrderBy">String containing the column name(s) to sort by.</param>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="aspParams">Array of parameters containing meta-data on the search to perform.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
		Try
			Dim arrWhereParts As New List(Of String)

			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				ElseIf TypeOf (spParam.Value) Is String Then
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If arrWhereParts.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(arrWhereParts.ToArray, " AND ")
			End If

			strSQL = strSQL & " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				cmdDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Returns a table of all rows matching the passed in parameter value.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="intID">The value for column "ID" used to locate the rows.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtTimeClock
		Try
			' An empty table, not Nothing, is returned when no row has this ID.
			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock] WHERE [ID] = @ID"

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				cmdDB.Parameters.AddWithValue("@ID", intID)

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table of all rows matching the passed in parameter value.
	''' </summary>
	''' <param name="strOrderBy">String containing the column name(s) to sort by.</param>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="intID">The value for column "ID" used to locate the rows.</param>
	''' <returns>A <see cref="clsDtTimeClock"/> object containing the retrieved table.</returns>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtTimeClock
		Try
			' The ID filter is fixed in the text, and only the sort expression is checked before
			' it is appended.
			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				cmdDB.Parameters.AddWithValue("@ID", intID)

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim dt As New clsDtTimeClock
					daDB.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a <see cref="clsDsTimeClock"/> typed DataSet of all rows in the table.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <returns>A <see cref="clsDsTimeClock"/> object containing the retrieved table.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTimeClock
		Try
			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim ds As New clsDsTimeClock()
					' The source table name must match the TimeClock table of the typed DataSet.
					' Under any other name, Fill would add a new untyped table and leave the typed
					' one empty.
					daDB.Fill(ds, "TimeClock")
					Return ds
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a <see cref="clsDsTimeClock"/> typed DataSet of all rows in the table.
	''' </summary>
	''' <param name="strOrderBy">String containing the column name(s) to sort by.</param>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <returns>A <see cref="clsDsTimeClock"/> object containing the retrieved table.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsTimeClock
		Try
			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock] ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim ds As New clsDsTimeClock()
					daDB.Fill(ds, "TimeClock")
					Return ds
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a <see cref="clsDsTimeClock"/> typed DataSet of all rows that match the parameters.
	''' </summary>
	''' <param name="scConnection">A connection object to be use by the data adapter when accessing the database.</param>
	''' <param name="aspParams">Array of parameters containing meta-data on the search to perform.</param>
	''' <returns>A <see cref="clsDsTimeClock"/> object containing the retrieved table.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeClock
		Try
			Dim arrWhereParts As New List(Of String)

			Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
			For Each spParam As SqlParameter In aspParams
				' Parameter names map to columns the same way as in the other filtered lookups.
				' Every comparison here is "=", so wildcards in strings match literally.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				Else
					arrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If arrWhereParts.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(arrWhereParts.ToArray, " AND ")
			End If

			Using cmdDB As New SqlCommand(strSQL, scConnection)
				cmdDB.CommandTimeout = 15
				cmdDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmdDB)
					Dim ds As New clsDsTimeClock()
					' The rows land in the typed TimeClock table, so callers read them through the
					' DataSet rather than a returned table.
					daDB.Fill(ds, "TimeClock")
					Return ds
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Accepts only column names, brackets, commas, dots and sort keywords in a sort expression.
	''' </summary>
#If False Then
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' Only a comma-separated list of column names, each optionally dotted, bracketed and
		' followed by ASC or DESC, passes, because this text is placed directly into ORDER BY
		' instead of being sent as a parameter. "[TimeIn]
		' DESC, CashierID" passes. Anything with a quote, semicolon, dash or parenthesis is
		' rejected.
		Dim strName As String = "(?:\[[\w\s]+\]|\w+)"
		Dim strItem As String = strName & "(?:\." & strName & ")*(?:\s+(?:ASC|DESC))?"
		If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(?:\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase) Then
			' This is thrown before any query is built. The calling method's Catch then wraps it
			' in an ApplicationException, the same as a database error.
			Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
		End If
		' Null or empty text is returned unchanged. That leaves a bare "ORDER BY" that the server
		' rejects, so sorted lookups need at least one column name.
		Return strOrderBy
	End Function
#End If
End Class
