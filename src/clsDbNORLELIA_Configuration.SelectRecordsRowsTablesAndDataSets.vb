' Reads rows of the NORLELIA_Configuration table into typed ADO.NET objects: a whole data set, a
' data table, or only the first matching row. Every method builds the same twelve-column SELECT.
' Filtered variants add a WHERE clause from the caller's SqlParameter values, using each
' parameter's name without its '@' as the column name. "Like" variants compare String values with
' LIKE and other values with "=", and "Sort" variants append the caller's ORDER BY text. Commands
' run on the caller's connection, with the caller's transaction where one is passed, and any error
' except ThreadAbortException is wrapped in an ApplicationException that keeps the original as its
' inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Configuration

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <param name="aspParams">An array of parameters to match. Records matching ALL parameters will be retrieved.</param>
	''' <returns>An instance of clsDsNORLELIA_Configuration.</returns>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_Configuration

		Try

			' Holds one condition per parameter, in the order the parameters were passed; the
			' conditions are later joined with AND.
			Dim aryWhere As New List(Of String)()

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			' Each parameter's name gives both the column and the placeholder: "@MOTS" with a
			' String value "A%" yields "[MOTS] LIKE @MOTS", and the same name with an Integer
			' value yields "[MOTS] = @MOTS".
			For Each pParam As SqlParameter In aspParams
				' The name check runs before any SQL is sent, and the exception it throws is
				' caught below and wrapped again like any other failure.
				If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

				' Only a value whose runtime type is String takes LIKE; numbers, booleans, Nothing
				' and DBNull.Value all take "=" in the Else branch.
				If TypeOf pParam.Value Is String Then
					' Trim removes '@' from both ends of the name, so "@EComm" becomes the column
					' "[EComm]" while the placeholder keeps its '@'.
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
				Else
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
				End If
			Next

			' With no parameters the WHERE clause is left out and every row is read; with two
			' parameters the text becomes " WHERE [A] = @A AND [B] LIKE @B".
			If aryWhere.Count > 0 Then strSql &= " WHERE " & Strings.Join(aryWhere.ToArray(), " AND ")

			Using scmSelect As New SqlCommand(strSql, scConnection)
				' Fifteen seconds is the time the server gets to run the query before the command
				' fails with a timeout, which is then wrapped below.
				scmSelect.CommandTimeout = 15
				' The caller's SqlParameter objects themselves go into this command's collection,
				' and a SqlParameterCollection rejects a parameter that another collection already
				' holds, so each call needs parameter objects of its own.
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' The data set is created outside any Using block because it is handed back to
					' the caller, who then owns it.
					Dim dsTarget As New clsDsNORLELIA_Configuration()
					' Naming the source table maps the result onto the data set's
					' "NORLELIA_Configuration" table. Without the name, Fill would put the rows into
					' a table named "Table".
					sdaAdapter.Fill(dsTarget, "NORLELIA_Configuration")
					' Returning from inside the Using blocks still disposes the adapter and the
					' command. The caller's connection is not closed by this.
					Return dsTarget
				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is passed on unchanged so it is not turned into an
			' ApplicationException like the other errors.
			Throw

		Catch ex As Exception
			' The original exception stays available as InnerException, and its message is added
			' after the table name so the log shows both.
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetRecord: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <returns>A clsDrNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction) As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration

		' Stays Nothing when no row matches, so an empty result gives the caller Nothing rather
		' than an exception.
		Dim drResult As clsDrNORLELIA_Configuration = Nothing

		Try

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			' Passing the caller's transaction lets this read run inside it; this overload has no
			' WHERE clause and reads the whole table.
			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' The table exists only to receive the adapter's rows; just one of them is
					' handed back.
					Using dtTarget As New clsDtNORLELIA_Configuration()
						sdaAdapter.Fill(dtTarget)
						' Only the first row is kept; with no ORDER BY the server decides which
						' row comes first. The cast relies on the typed table building its rows as
						' clsDrNORLELIA_Configuration, and any other row type would raise
						' InvalidCastException, which the Catch wraps.
						If dtTarget.Rows.Count > 0 Then drResult = CType(dtTarget.Rows(0), clsDrNORLELIA_Configuration)
					End Using
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		' Reached both after a row was found and after an empty result, because the return sits
		' outside the Try.
		Return drResult

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <param name="aspParams">An array of parameters to match. Records matching ALL parameters will be retrieved.</param>
	''' <returns>A clsDrNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration

		' Remains Nothing unless at least one row matches all the parameters.
		Dim drResult As clsDrNORLELIA_Configuration = Nothing

		Try

			Dim aryWhere As New List(Of String)()

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			' Unlike the Like variants, every parameter here, including String ones, is compared
			' with "=", so "@PCR" with "A%" matches only the literal text "A%".
			For Each pParam As SqlParameter In aspParams
				If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

				aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
			Next

			If aryWhere.Count > 0 Then strSql &= " WHERE " & Strings.Join(aryWhere.ToArray(), " AND ")

			' The parameters are attached only after the WHERE text is built, so each placeholder
			' in the text has a parameter of the same name.
			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					Using dtTarget As New clsDtNORLELIA_Configuration()
						sdaAdapter.Fill(dtTarget)
						' When several rows match, only the first one returned by the server is
						' used and the rest are dropped.
						If dtTarget.Rows.Count > 0 Then drResult = CType(dtTarget.Rows(0), clsDrNORLELIA_Configuration)
					End Using
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return drResult

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <param name="aspParams">An array of parameters to match via LIKE. Records matching ALL parameters will be retrieved.</param>
	''' <returns>A clsDrNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration

		' Stays Nothing when no row satisfies all the LIKE and "=" conditions.
		Dim drResult As clsDrNORLELIA_Configuration = Nothing

		Try

			Dim aryWhere As New List(Of String)()

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			For Each pParam As SqlParameter In aspParams
				If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

				' String values may carry SQL LIKE wildcards: "@Printer1" with "Lab%" matches
				' every row whose Printer1 starts with "Lab".
				If TypeOf pParam.Value Is String Then
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
				Else
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
				End If
			Next

			If aryWhere.Count > 0 Then strSql &= " WHERE " & Strings.Join(aryWhere.ToArray(), " AND ")

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					Using dtTarget As New clsDtNORLELIA_Configuration()
						sdaAdapter.Fill(dtTarget)
						' A wildcard can match many rows; only the first one returned is kept.
						If dtTarget.Rows.Count > 0 Then drResult = CType(dtTarget.Rows(0), clsDrNORLELIA_Configuration)
					End Using
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return drResult

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <returns>A clsDtNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration

		Try

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' The table is returned to the caller without being disposed here, so the
					' caller owns it. It is empty, not Nothing, when the table has no rows.
					Dim dtTarget As New clsDtNORLELIA_Configuration()
					sdaAdapter.Fill(dtTarget)
					Return dtTarget
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <returns>A clsDtNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration

		Try

			' strOrderBy goes into the SQL text exactly as given rather than as a parameter. It
			' must be a valid sort list such as "[RegisterID] DESC", and an empty value leaves a
			' bare ORDER BY that the server rejects.
			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration] ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' Rows arrive in the order given by strOrderBy because the query sorts them
					' before the adapter fills the table.
					Dim dtTarget As New clsDtNORLELIA_Configuration()
					sdaAdapter.Fill(dtTarget)
					Return dtTarget
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <param name="aspParams">An array of parameters to match. Records matching ALL parameters will be retrieved.</param>
	''' <returns>A clsDtNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration

		Try

			Dim aryWhere As New List(Of String)()

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			For Each pParam As SqlParameter In aspParams
				If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

				' All conditions use "=", so a row is returned only when each named column equals
				' its parameter value exactly.
				aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
			Next

			If aryWhere.Count > 0 Then strSql &= " WHERE " & Strings.Join(aryWhere.ToArray(), " AND ")

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' An empty table is returned when no row matches.
					Dim dtTarget As New clsDtNORLELIA_Configuration()
					sdaAdapter.Fill(dtTarget)
					Return dtTarget
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <param name="aspParams">An array of parameters to match. Records matching ALL parameters will be retrieved.</param>
	''' <returns>A clsDtNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration

		Try

			Dim aryWhere As New List(Of String)()

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			For Each pParam As SqlParameter In aspParams
				If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

				' Builds equality conditions the same way as the unsorted overload; the sort
				' clause is added only once the WHERE clause is complete.
				aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
			Next

			If aryWhere.Count > 0 Then strSql &= " WHERE " & Strings.Join(aryWhere.ToArray(), " AND ")

			' ORDER BY must follow WHERE in SQL, so it is appended last: "... WHERE [MOTS] = @MOTS
			' ORDER BY [RegisterID]".
			strSql &= " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					Dim dtTarget As New clsDtNORLELIA_Configuration()
					sdaAdapter.Fill(dtTarget)
					Return dtTarget
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <param name="aspParams">An array of parameters to match via LIKE. Records matching ALL parameters will be retrieved.</param>
	''' <returns>A clsDtNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration

		Try

			Dim aryWhere As New List(Of String)()

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			For Each pParam As SqlParameter In aspParams
				If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

				' Same rule as the other Like variants: String values use LIKE with its wildcards,
				' and all other values use "=".
				If TypeOf pParam.Value Is String Then
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
				Else
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
				End If
			Next

			If aryWhere.Count > 0 Then strSql &= " WHERE " & Strings.Join(aryWhere.ToArray(), " AND ")

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' Every matching row is kept, unlike GetDataRowLike, which keeps only the
					' first.
					Dim dtTarget As New clsDtNORLELIA_Configuration()
					sdaAdapter.Fill(dtTarget)
					Return dtTarget
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <param name="aspParams">An array of parameters to match via LIKE. Records matching ALL parameters will be retrieved.</param>
	''' <returns>A clsDtNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration

		Try

			Dim aryWhere As New List(Of String)()

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			For Each pParam As SqlParameter In aspParams
				If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

				If TypeOf pParam.Value Is String Then
					' String parameters are matched with LIKE before the rows are sorted.
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
				Else
					aryWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
				End If
			Next

			If aryWhere.Count > 0 Then strSql &= " WHERE " & Strings.Join(aryWhere.ToArray(), " AND ")

			' Appended after the optional WHERE clause, so this also works with no parameters and
			' then sorts the whole table.
			strSql &= " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					Dim dtTarget As New clsDtNORLELIA_Configuration()
					sdaAdapter.Fill(dtTarget)
					Return dtTarget
				End Using

			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Retrieves record details from table "NORLELIA_Configuration".
	''' </summary>
	''' <param name="scConnection">A valid, open database connection.</param>
	''' <returns>A clsDsNORLELIA_Configuration.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection,
	 ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_Configuration

		Try

			Dim strSql As String = "" _
			 & "SELECT " _
			 & "[RegisterID], " _
			 & "[MOTS], " _
			 & "[PCR], " _
			 & "[AVS], " _
			 & "[CV2], " _
			 & "[TouchScreen], " _
			 & "[APR], " _
			 & "[MCR], " _
			 & "[CCSCNP], " _
			 & "[Printer1], " _
			 & "[Printer2], " _
			 & "[EComm] " _
			 & "FROM [NORLELIA_Configuration]"

			Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' The data set is returned undisposed, so the caller owns it.
					Dim dstTarget As New clsDsNORLELIA_Configuration()
					' The table name must stay "NORLELIA_Configuration" so the rows land in the typed
					' table of the data set and not in a new one named "Table".
					sdaAdapter.Fill(dstTarget, "NORLELIA_Configuration")
					Return dstTarget
				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)

		End Try

	End Function


End Class
