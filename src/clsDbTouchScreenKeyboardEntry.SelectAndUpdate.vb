' Reads and updates rows of the TouchScreenKeyboardEntry table through SqlClient. The two Update
' overloads run on a connection and transaction the caller supplies, so committing or rolling back
' stays with the caller. Each read method opens its own connection from
' Settings.RmsConnectionString, fills a new clsDtTouchScreenKeyboardEntry, and returns either that
' table or its first row. The parameter-array overloads build their SET or WHERE text from the
' SqlParameter names, so each name must be "@" followed by a real column name. Every method wraps
' any failure other than ThreadAbortException in an ApplicationException and keeps the original as
' the inner exception.
Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry

#Region "Functions - Update, GetDataRow, GetDataRowLike, GetDataTable, GetDataTableSort"
	
	''' <summary>
	''' Update existing record in TouchScreenKeyboardEntry table.
	''' </summary>
	''' <param name="scConnection">Database SqlConnection.</param>
	''' <param name="stTransaction">Database SqlTransaction.</param>
	''' <param name="intID">The ID.</param>
	''' <param name="intTouchScreenKeyboardID">The TouchScreenKeyboardID.</param>
	''' <param name="intOrderPosition">The OrderPosition.</param>
	''' <param name="intKeyCode">The KeyCode.</param>
	''' <param name="strCaption">The Caption.</param>
	''' <param name="intColor">The Color.</param>
	''' <param name="intColorDown">The ColorDown.</param>
	''' <param name="abytPicture">The Picture.</param>
	''' <param name="dtLastUpdated">The LastUpdated.</param>
	''' <param name="intStyle">The Style.</param>
	''' <exception cref="System.ApplicationException">Update ErrMessage.</exception>
	Friend Shared Sub Update(
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture() As Byte, _
	 ByVal dtLastUpdated As Nullable(Of Date), _
	 ByVal intStyle As Integer)

		' This method never opens scConnection, so the caller must pass it already open and
		' enlisted in stTransaction, because ADO.NET refuses to run a command otherwise.
		Try

			' Every column except ID and DBTimeStamp is overwritten, so callers must pass the
			' current values of any fields they mean to keep unchanged.
			Dim strSQL As String = "UPDATE [TouchScreenKeyboardEntry] " & _
			 "SET [TouchScreenKeyboardID] = @TouchScreenKeyboardID, [OrderPosition] = @OrderPosition, [KeyCode] = @KeyCode, [Caption] = @Caption, [Color] = @Color, [ColorDown] = @ColorDown, [Picture] = @Picture, [LastUpdated] = @LastUpdated, [Style] = @Style " & _
			 "WHERE [ID] = @ID"

			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' A statement that runs longer than 15 seconds raises a SqlException, which the
				' general handler below wraps.
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
				cmdToExecute.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				cmdToExecute.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
				' A Nothing caption is passed through as it is and is not turned into DBNull,
				' unlike Picture and LastUpdated below.
				cmdToExecute.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
				cmdToExecute.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
				cmdToExecute.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown

				' A Nothing array becomes DBNull so that the column is set to SQL NULL, because
				' SqlClient treats a parameter with a null Value as not supplied.
				If abytPicture Is Nothing Then
					cmdToExecute.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
				End If
				' An empty Nullable(Of Date) stores NULL, and a set one stores its Date in the
				' DateTime column.
				If Not dtLastUpdated.HasValue Then
					cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				cmdToExecute.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle

				' The affected-row count is discarded, so an ID that matches no row finishes
				' without any error.
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			' Thread aborts are rethrown unchanged so that they keep their own type and are not
			' wrapped by the general handler below.
			Throw

		Catch Exc As Exception

			' The message names the method and the table, and the inner exception keeps the
			' original SqlException details for diagnosis.
			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.Update: Error updating record in table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

	End Sub

	''' <summary>
	''' Update existing record in TouchScreenKeyboardEntry table.
	''' </summary>
	''' <param name="scConnection">Database SqlConnection.</param>
	''' <param name="stTransaction">Database SqlTransaction.</param>
	''' <param name="intID">The ID.</param>
	''' <param name="aspParams">Database parameters for the update.</param>
	''' <exception cref="System.ApplicationException">Update ErrMessage.</exception>
	Friend Shared Sub Update(
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		' This overload is a partial update: only the columns named by the parameters are written,
		' and all other columns keep their stored values.
		Try

			Dim aList As New List(Of String)
			For Each sp As SqlClient.SqlParameter In aspParams
				' The "@" check runs before any SQL is built, so a badly named parameter stops the
				' call before any command is created.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Column names come from parameter names and are pasted into the SQL. For example,
				' "@Caption" gives "[Caption] = @Caption". TrimStart strips only the leading "@"
				' characters.
				aList.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
			Next
			' For example, with @Caption and @Color the text is "UPDATE [TouchScreenKeyboardEntry]
			' SET [Caption] = @Caption, [Color] = @Color WHERE [ID] = @ID". With no parameters the
			' SET list is empty, SQL Server rejects the statement, and the error comes back as an
			' ApplicationException.
			Dim strSQL As String = "UPDATE [TouchScreenKeyboardEntry] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"

			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's SqlParameter objects join this command's collection, so the same
				' instances cannot be added to a second command afterwards.
				cmdToExecute.Parameters.AddRange(aspParams)
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.Update: Error updating record in table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

	End Sub

	''' <summary>
	''' Read single entry from TouchScreenKeyboardEntry table.
	''' </summary>
	''' <returns>Returns populated TouchScreenKeyboardEntry datarow if found, else Nothing.</returns>
	Friend Shared Function GetDataRow() As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry

		' This stays Nothing when the query returns no rows, and that is what the caller receives.
		Dim drToReturn As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry = Nothing

		Try

			' There is no WHERE or ORDER BY, so the whole table is read and which row ends up
			' first is not defined by SQL.
			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"

			' Each read uses its own new connection outside any caller transaction, so it does not
			' share the transaction of an Update that is still in progress.
			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()

				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						' The typed table is disposed when this block ends, but the row returned
						' still refers to it.
						Using dt As New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
							daToExecute.Fill(dt)
							If dt.Rows.Count > 0 Then
								' Only the first row is kept, and any further rows are dropped.
								drToReturn = dt.Rows(0)
							End If
						End Using
					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		' The result is either the first row or Nothing, never an exception for an empty result.
		Return drToReturn

	End Function

	''' <summary>
	''' Read single entry from TouchScreenKeyboardEntry table using parameterized WHERE clause.
	''' </summary>
	''' <param name="aspParams">Database parameters for the WHERE criteria.</param>
	''' <returns>Returns populated TouchScreenKeyboardEntry datarow if found, else Nothing.</returns>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry

		Dim drToReturn As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry = Nothing

		Try

			' Build the filter condition
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			' Each parameter becomes an equality test against the column that has the same name,
			' and all the tests are combined with AND.
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Trim removes "@" from both ends of the name. For example, "@KeyCode" with value
				' 13 gives "[KeyCode] = @KeyCode". A DBNull value yields "= NULL", which matches
				' no rows under SQL Server's default ANSI_NULLS setting.
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If aList.Count > 0 Then
				' For example, two parameters give "WHERE [TouchScreenKeyboardID] =
				' @TouchScreenKeyboardID AND [KeyCode] = @KeyCode". With no parameters there is no
				' WHERE at all, so the call behaves like the parameterless GetDataRow.
				strSQL &= " WHERE " & Strings.Join(aList.ToArray, " AND ")
			End If

			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()

				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15
					' The parameters must be added under the same names used in the WHERE text,
					' which holds because both come from the same ParameterName.
					cmdToExecute.Parameters.AddRange(aspParams)

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						Using dt As New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
							daToExecute.Fill(dt)
							If dt.Rows.Count > 0 Then
								' When several rows match, only the first is returned, and without
								' an ORDER BY that row is not fixed.
								drToReturn = dt.Rows(0)
							End If
						End Using
					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		Return drToReturn

	End Function

	''' <summary>
	''' Read single entry from TouchScreenKeyboardEntry table using parameterized LIKE clause.
	''' </summary>
	''' <param name="aspParams">Database parameters for the WHERE criteria.</param>
	''' <returns>Returns populated TouchScreenKeyboardEntry datarow if found, else Nothing.</returns>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry

		Dim drToReturn As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry = Nothing

		Try

			' Build the filter condition
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Only string values get LIKE, so the caller supplies any wildcards. For example,
				' "Del%" matches captions that begin with "Del", while a value with no wildcard
				' behaves much like equality. Values of any other type use "=".
				If TypeOf sp.Value Is String Then
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				' All conditions are combined with AND, so a row must satisfy every pattern and
				' every equality to be returned.
				strSQL &= " WHERE " & Strings.Join(aList.ToArray, " AND ")
			End If

			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()
				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddRange(aspParams)

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						Using dt As New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
							daToExecute.Fill(dt)
							If dt.Rows.Count > 0 Then
								' As in the other lookups, only the first matching row is
								' returned.
								drToReturn = dt.Rows(0)
							End If
						End Using
					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		Return drToReturn

	End Function

	''' <summary>
	''' Read single entry from TouchScreenKeyboardEntry table.
	''' </summary>
	''' <param name="intID">The ID.</param>
	''' <returns>Returns populated TouchScreenKeyboardEntry datarow if found, else Nothing.</returns>
	Friend Shared Function GetDataRow(
	 ByVal intID As Integer) As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry

		Dim drToReturn As clsDbTouchScreenKeyboardEntry.clsDrTouchScreenKeyboardEntry = Nothing

		Try

			' This is a lookup by ID, so the WHERE clause is fixed here and only its value is
			' parameterised.
			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] " & _
			 "WHERE [ID] = @ID"

			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()

				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Integer argument, which matches
					' the explicit Int used for @ID in Update.
					cmdToExecute.Parameters.AddWithValue("@ID", intID)

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						Using dt As New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
							daToExecute.Fill(dt)
							If dt.Rows.Count > 0 Then
								' The first row is taken if any row exists, and Nothing is
								' returned for an unknown ID.
								drToReturn = dt.Rows(0)
							End If
						End Using
					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		Return drToReturn

	End Function

	''' <summary>
	''' Read all entries from TouchScreenKeyboardEntry table.
	''' </summary>
	''' <returns>Returns populated TouchScreenKeyboardEntry datatable if rows found, else an empty table.</returns>
	Friend Shared Function GetDataTable() As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		' This is assigned just before Fill, so a normal return always carries a table. Any
		' failure earlier throws instead of returning Nothing.
		Dim dtToReturn As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		Try

			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"

			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()

				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						' The table is created outside a Using block because ownership passes to
						' the caller, who is responsible for disposing it.
						dtToReturn = New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
						' Fill adds one row per result row, so an empty table yields an empty
						' DataTable rather than Nothing.
						daToExecute.Fill(dtToReturn)

					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		Return dtToReturn

	End Function

	''' <summary>
	''' Read all entries from TouchScreenKeyboardEntry table, sort by supplied string.
	''' </summary>
	''' <returns>Returns populated TouchScreenKeyboardEntry datatable if rows found, else an empty table.</returns>
	Friend Shared Function GetDataTableSort(
	 ByVal strOrderBy As String) As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		Dim dtToReturn As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		Try

			' ORDER BY text cannot be parameterised, so it is checked before being concatenated.
			' The accepted form is case-insensitive and is a comma-separated list of bare words or
			' bracketed words-and-spaces, optionally dot-qualified, each with an optional ASC or
			' DESC. For example, "[OrderPosition] ASC, KeyCode DESC" passes, while anything with a
			' semicolon, quote or parenthesis fails. An empty string also fails. Column names are
			' not checked against the table, so an unknown column fails later at the server.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
				Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
			End If

			' The text is appended only after it passes the check above, with nothing else
			' following it in the statement.
			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] ORDER BY " & strOrderBy

			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()

				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						dtToReturn = New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
						' The rows come back in the order the server applied, and the DataTable
						' keeps that order.
						daToExecute.Fill(dtToReturn)

					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		Return dtToReturn

	End Function

	''' <summary>
	''' Read all entries from TouchScreenKeyboardEntry table using parameterized WHERE clause.
	''' </summary>
	''' <param name="aspParams">Database parameters for the WHERE criteria.</param>
	''' <returns>Returns populated TouchScreenKeyboardEntry datatable if rows found, else an empty table.</returns>
	Friend Shared Function GetDataTable(
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		Dim dtToReturn As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		Try

			' Build the filter condition
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' The WHERE list is built the same way as in GetDataRow, with one equality per
				' parameter named after its column.
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If aList.Count > 0 Then
				' With no parameters this returns the whole table, the same result as the
				' parameterless GetDataTable.
				strSQL &= " WHERE " & Strings.Join(aList.ToArray, " AND ")
			End If

			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()

				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddRange(aspParams)

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						dtToReturn = New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
						' When nothing matches, the caller gets an empty table rather than
						' Nothing.
						daToExecute.Fill(dtToReturn)

					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		Return dtToReturn

	End Function

	''' <summary>
	''' Read all entries from TouchScreenKeyboardEntry table using parameterized WHERE clause, sort by supplied string.
	''' </summary>
	''' <param name="strOrderBy">Order by string.</param>
	''' <param name="aspParams">Database parameters for the WHERE criteria.</param>
	''' <returns>Returns populated TouchScreenKeyboardEntry datatable if rows found, else an empty table.</returns>
	Friend Shared Function GetDataTableSort(
	 ByVal strOrderBy As String,
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		Dim dtToReturn As clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry

		Try

			' Build the filter condition
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Each parameter becomes an equality test on its matching column, exactly as in
				' the other filtered reads.
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If aList.Count > 0 Then
				strSQL &= " WHERE " & Strings.Join(aList.ToArray, " AND ")
			End If
			' The sort text is checked after the parameter names, so a bad parameter name is
			' reported before a bad sort text.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
				Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			' For example, the final text is "... WHERE [TouchScreenKeyboardID] =
			' @TouchScreenKeyboardID ORDER BY [OrderPosition]". ORDER BY must come after WHERE,
			' which is why it is appended last.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnToExecute As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnToExecute.Open()

				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnToExecute)
					cmdToExecute.CommandTimeout = 15
					' The parameters are added after all of the SQL text is finished, and each one
					' matches a name placed in the WHERE clause above.
					cmdToExecute.Parameters.AddRange(aspParams)

					Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

						dtToReturn = New clsDbTouchScreenKeyboardEntry.clsDtTouchScreenKeyboardEntry
						daToExecute.Fill(dtToReturn)

					End Using
				End Using

				cnToExecute.Close()
			End Using

		Catch Exc As System.Threading.ThreadAbortException

			Throw

		Catch Exc As Exception

			Throw New System.ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & Exc.Message, Exc)

		End Try

		' The table returned is sorted and filtered, and it is empty rather than Nothing when no
		' rows match.
		Return dtToReturn

	End Function
	
#End Region

End Class
