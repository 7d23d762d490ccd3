Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMacroEvent

#Region " Select Methods "
	'' Get a single DataRow
	''' <summary>
	''' Return a single Row from database based on criteria in WHERE parameter(s)
	''' </summary>
	''' <param name="aspParams">The parameter(s) for the WHERE clause of "SELECT * FROM [MacroEvent] WHERE ..."</param>
	''' <returns>A clsDrMacroEvent or Nothing if no row was found matching WHERE parameters.</returns>
	''' <remarks>Searches for records matching SQL statement "SELECT * FROM [MacroEvent] WHERE ...".
	''' <para>Returns the first row if one is found, otherwise returns Nothing.</para></remarks>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrMacroEvent

		Dim drMacroEvent As clsDrMacroEvent = Nothing

		' Any failure other than a thread abort reaches the caller as an ApplicationException. It
		' carries the original as InnerException and repeats its message, so callers catch
		' ApplicationException rather than SqlException. A thread abort is rethrown as it is.
		Try

			' Init List and create parameter strings
			Dim lstWhere As New List(Of String)
			' Fill matches these columns to the columns of clsDtMacroEvent by name, so this list
			' and the typed table must change together.
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			' Each parameter name is also used as the column name, so "@MacroID" filters on
			' [MacroID]. Names must therefore be column names of MacroEvent.
			For Each spNext As SqlParameter In aspParams
				'' Throw if the parameter is missing leading '@' character
				If Not spNext.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				' Trim removes every leading and trailing '@', so "@MacroID" gives "[MacroID] =
				' @MacroID". Passing the same name twice declares the variable twice, and the
				' server rejects the batch.
				lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
			Next spNext
			' With no parameters there is no WHERE clause, so this returns the first row of the
			' whole table.
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					' The timeout is 15 seconds. A timeout raises a SqlException, which reaches
					' the caller wrapped.
					dbCmd.CommandTimeout = 15
					' The caller's SqlParameter objects join this command's collection and stay
					' attached to it. ADO.NET refuses to add a parameter that already belongs to
					' another collection, so every call needs new SqlParameter objects.
					dbCmd.Parameters.AddRange(aspParams)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable
						Using dtResults As New clsDtMacroEvent

							'' Fill the table and return is there is 1 or more rows returned
							dbDat.Fill(dtResults)
							' No ORDER BY is sent, so when several rows match, the server decides
							' which one comes first. The cast below holds only if clsDtMacroEvent
							' creates clsDrMacroEvent rows; otherwise the InvalidCastException
							' comes back wrapped.
							If dtResults.Rows.Count > 0 Then
								'' Return the first data row
								drMacroEvent = DirectCast(dtResults.Rows(0), clsDrMacroEvent)
							End If

						End Using ' dtResults
					End Using ' dbDat
				End Using ' dbCmd

				' If anything above throws, End Using still closes the connection.
				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTow or Nothing
		Return (drMacroEvent)

	End Function


	''' <summary>
	''' Return a single Row from database based on criteria in WHERE parameter(s)
	''' </summary>
	''' <param name="aspParams">The parameter(s) for the WHERE clause of "SELECT * FROM [MacroEvent] WHERE ..."</param>
	''' <returns>A clsDrMacroEvent or Nothing if no row was found matching WHERE parameters.</returns>
	''' <remarks>Searches for records matching SQL statement "SELECT * FROM [MacroEvent] WHERE ...".
	''' Performs a LIKE comparison for any strings, or an = comparison for numeric or boolean.
	''' <para>Returns the first row if one is found, otherwise returns Nothing.</para></remarks>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrMacroEvent

		Dim drMacroEvent As clsDrMacroEvent = Nothing

		Try

			' Init List and create parameter strings
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			' The rules on parameter names, duplicate names and parameter reuse from GetDataRow
			' apply here too.
			For Each spNext As SqlParameter In aspParams
				'' Throw if the parameter is missing leading '@' character
				If Not spNext.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				'' Use = for any numeric, otherwise use LIKE for string 
				If TypeOf spNext.Value Is String Then
					' The caller supplies any wildcards. "Abc" matches only values equal to it
					' under the column's collation, while "%Abc%" matches any value containing it.
					' The choice depends on the type of Value, so a number held in a string also
					' gets LIKE.
					lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] LIKE " & spNext.ParameterName)
				Else
					' A DBNull value yields "= NULL", which matches no row under ANSI null
					' handling.
					lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
				End If
			Next spNext
			' With no parameters there is no WHERE clause, so this returns the first row of the
			' whole table.
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					' Pass new SqlParameter objects on every call, because one already added to
					' another command's collection is refused.
					dbCmd.Parameters.AddRange(aspParams)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable
						Using dtResults As New clsDtMacroEvent

							'' Fill the table and return is there is 1 or more rows returned
							dbDat.Fill(dtResults)
							If dtResults.Rows.Count > 0 Then
								'' Return the first data row
								drMacroEvent = DirectCast(dtResults.Rows(0), clsDrMacroEvent)
							End If

						End Using ' dtResults
					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTow or Nothing
		Return (drMacroEvent)

	End Function


	''' <summary>
	''' Get a clsClass.GetDataRow for a single row only.
	''' </summary>
	''' <returns>A clsDrMacroEvent or Nothing if no row was found.</returns>
	''' <remarks>Searches for records matching SQL statement "SELECT * FROM [MacroEvent] WHERE [ID] = @ID".
	''' <para>Returns the first row if one is found, otherwise returns Nothing.</para></remarks>
	Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrMacroEvent

		Dim drMacroEvent As clsDrMacroEvent = Nothing

		Try

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID"
			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Int32 argument.
					dbCmd.Parameters.AddWithValue("@ID", intID)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable
						Using dtResults As New clsDtMacroEvent

							'' Fill the table and return is there is 1 or more rows returned
							dbDat.Fill(dtResults)
							If dtResults.Rows.Count > 0 Then
								'' Return the first data row
								drMacroEvent = DirectCast(dtResults.Rows(0), clsDrMacroEvent)
							End If

						End Using ' dtResults
					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-throw ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTow or Nothing
		Return (drMacroEvent)

	End Function

	'' Get entire Table
	''' <summary>
	''' Returns a clsDtMacroEvent of all values in the table.
	''' </summary>
	''' <returns>DataTable of values.</returns>
	''' <remarks>Selects all records with the following SQL statement: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]</remarks>
	Friend Shared Function GetDataTable() As clsDtMacroEvent

		' The variable is assigned only inside the Using block. If Fill throws, the Catch
		' rethrows, so the Return never sees it unset.
		Dim dtMacroEvent As clsDtMacroEvent

		Try

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function


	''' <summary>
	''' Get a clsDs.clsDt
	''' </summary>
	''' <returns>clsDt.</returns>
	''' <remarks>Selects all records with the following SQL statement: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] ORDER BY strOrderBy </remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtMacroEvent

		Dim dtMacroEvent As clsDtMacroEvent

		Try

			' ORDER BY text cannot be passed as a SQL parameter, so it is checked before being
			' joined into the statement. A rejected clause throws ArgumentException here, and the
			' Catch below wraps it like any database error.
			ValidateOrderBy(strOrderBy)
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] ORDER BY " & strOrderBy
			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function


	''' <summary>
	''' Returns clsDtMacroEvent of records from table for supplied WHERE parameters.
	''' </summary>
	''' <param name="aspParams">The parameters for the SQL WHERE clause.</param>
	''' <returns>clsDtMacroEvent.</returns>
	''' <remarks>Selects records with the following SQL: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE ...</remarks>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtMacroEvent

		' A call with no arguments binds to the parameterless GetDataTable, not to this overload.
		' An empty WHERE list here returns every row.
		Dim dtMacroEvent As clsDtMacroEvent

		Try

			' Init List and create parameter strings
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			For Each spNext As SqlParameter In aspParams
				'' Throw if the parameter is missing leading '@' character
				If Not spNext.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
			Next spNext
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function


	''' <summary>
	''' Returns clsDtMacroEvent of records from table with SQL ORDER BY and WHERE parameters.
	''' </summary>
	''' <param name="strOrderBy">Field or Fields to order by.</param>
	''' <param name="aspParams">The parameters for the SQL WHERE clause.</param>
	''' <returns>clsDtMacroEvent.</returns>
	''' <remarks>Selects records with the following SQL: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE ... ORDER BY ...</remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMacroEvent

		Dim dtMacroEvent As clsDtMacroEvent

		Try

			' Init List and create parameter strings
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			For Each spNext As SqlParameter In aspParams
				'' Throw if the parameter is missing leading '@' character
				If Not spNext.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
			Next spNext
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Validation runs before the connection opens, so a rejected sort clause never reaches
			' the database.
			ValidateOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function


	''' <summary>
	''' Returns clsDtMacroEvent of records from table for supplied WHERE parameters.
	''' </summary>
	''' <param name="aspParams">The parameters for the SQL WHERE clause.</param>
	''' <returns>clsDtMacroEvent.</returns>
	''' <remarks>Selects records with the following SQL: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE ...
	''' <para>Performs a LIKE comparison for any strings, or an = comparison for numeric or boolean.</para></remarks>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtMacroEvent

		Dim dtMacroEvent As clsDtMacroEvent

		Try

			' Init List and create parameter strings
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			' Strings use LIKE with caller-supplied wildcards, and everything else uses "=". With
			' no parameters, every row is returned.
			For Each spNext As SqlParameter In aspParams
				'' Throw if the parameter is missing leading '@' character
				If Not spNext.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				'' Use = for any numeric, otherwise use LIKE for string 
				If TypeOf spNext.Value Is String Then
					lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] LIKE " & spNext.ParameterName)
				Else
					lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
				End If
			Next spNext
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function


	''' <summary>
	''' Returns clsDtMacroEvent of records from table with SQL ORDER BY and WHERE parameters.
	''' </summary>
	''' <param name="strOrderBy">Field or Fields to order by.</param>
	''' <param name="aspParams">The parameters for the SQL WHERE clause.</param>
	''' <returns>clsDtMacroEvent.</returns>
	''' <remarks>Selects records with the following SQL: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE ... ORDER BY ...
	''' <para>Performs a LIKE comparison for any strings, or an = comparison for numeric or boolean.</para></remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMacroEvent

		Dim dtMacroEvent As clsDtMacroEvent

		Try

			' Init List and create parameter strings
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			For Each spNext As SqlParameter In aspParams
				'' Throw if the parameter is missing leading '@' character
				If Not spNext.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				'' Use = for any numeric, otherwise use LIKE for string 
				If TypeOf spNext.Value Is String Then
					lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] LIKE " & spNext.ParameterName)
				Else
					lstWhere.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
				End If
			Next spNext
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Validation runs before the connection opens, so a rejected sort clause never reaches
			' the database.
			ValidateOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function

	''' <summary>
	''' Returns clsDtMacroEvent
	''' </summary>
	''' <returns>clsDtMacroEvent.</returns>
	''' <remarks>Selects records with the following SQL: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID</remarks>
	Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtMacroEvent

		Dim dtMacroEvent As clsDtMacroEvent

		Try

			' Unlike GetDataRow(intID), this returns an empty table rather than Nothing when no
			' row has this ID.
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID"
			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddWithValue("@ID", intID)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function

	''' <summary>
	''' Returns the rows whose ID equals intID, sorted by strOrderBy. When the second argument is an
	''' Int32, the call binds here rather than to the ParamArray overload.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtMacroEvent

		Dim dtMacroEvent As clsDtMacroEvent

		Try

			ValidateOrderBy(strOrderBy)
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID ORDER BY " & strOrderBy
			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddWithValue("@ID", intID)

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Create a DataTable and return it
						dtMacroEvent = New clsDtMacroEvent
						dbDat.Fill(dtMacroEvent)

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataTable
		Return (dtMacroEvent)

	End Function

	''' <summary>
	''' Ensures an ORDER BY clause only holds column names, each with an optional sort direction.
	''' </summary>
	Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
		' Nothing or an empty string passes this check. The callers still append " ORDER BY ",
		' which the server rejects, and that error comes back wrapped.
		If String.IsNullOrEmpty(strOrderBy) Then Return
		' Accepts comma-separated column names, optionally bracketed, each optionally followed by
		' ASC or DESC in any letter case. "[Time] DESC, ID" passes, while "ID; DELETE" fails.
		' Dotted names such as "MacroEvent.ID" also fail, as do bracketed names with spaces,
		' because \w covers only letters, digits and underscore.
		If Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
			Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
		End If
	End Sub

#End Region

#Region " GetClsDs() "

	''' <summary>
	''' Get a clsClass.GetDataSet
	''' </summary>
	''' <returns>Populated clsDs.</returns>
	''' <remarks>Selects all records with the following SQL statement: SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]</remarks>
	Friend Shared Function GetDataSet() As clsDsMacroEvent

		Dim dsMacroEvent As clsDsMacroEvent

		Try

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			'' Open DbConnection
			Using dbCon As New SqlConnection(Settings.RmsConnectionString)
				dbCon.Open()

				Using dbCmd As New SqlCommand(strSql, dbCon)
					dbCmd.CommandTimeout = 15

					'' Get a DbDataAdapter
					Using dbDat As New SqlDataAdapter(dbCmd)

						'' Fill a DataSet and return it
						dsMacroEvent = New clsDsMacroEvent
						' Rows land in the data set's table named "MacroEvent". If clsDsMacroEvent
						' has no table by that name, Fill adds a new untyped one instead.
						dbDat.Fill(dsMacroEvent, "MacroEvent")

					End Using ' dbDat
				End Using ' dbCmd

				dbCon.Close()
			End Using ' dbCon


		Catch exThread As System.Threading.ThreadAbortException

			'' ThreadAbortException can result from Response.Redirect, just re-trow ThreadAbortException
			Throw

		Catch ex As Exception

			'' An actual Error has occurred, throw an Application Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try


		'' Return DataSet
		Return (dsMacroEvent)

	End Function

#End Region

End Class
