' Reads rows of the NetDisplayURL table into the typed table clsDtNetDisplayURL and its row type
' clsDrNetDisplayURL, always selecting the same seven columns. Each method builds one SELECT,
' opens its own connection from Settings.RmsConnectionString, fills a new typed table through a
' SqlDataAdapter and disposes everything before returning, so calls share no connection or state.
' The filtered forms turn each caller-supplied SqlParameter into a WHERE condition on the column
' named after it, joined with AND. The Like forms use LIKE for string values, and the Sort forms
' append the caller's ORDER BY text. GetDataRow variants return only the first row or Nothing,
' while GetDataTable variants return the whole filled table, and failures other than thread aborts
' reach the caller as an ApplicationException wrapping the original.
Partial Friend NotInheritable Class clsDbNetDisplayURL

#Region " Public Function GetDataRow(...) As clsDrNetDisplayURL "

	''' <summary>
	''' Returns the first row whose columns equal every given parameter's value, or Nothing when
	''' none match. With no parameters at all the query has no WHERE, so the first row of the whole
	''' table is returned. Without an ORDER BY, the server decides which of several matching rows
	''' comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrNetDisplayURL

		Dim drNetDisplayURL As clsDrNetDisplayURL = Nothing

		Try

			Dim aspFilters As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			' Each parameter name doubles as the column name, so "@ChannelID" becomes "[ChannelID]
			' = @ChannelID". Two parameters @ChannelID and @Seconds give " WHERE [ChannelID] =
			' @ChannelID AND [Seconds] = @Seconds".
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				' A name without '@' would not match a placeholder in the SQL, so it is rejected.
				' The throw happens inside the Try, so the caller receives it wrapped again by the
				' outer catch.
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Trim strips every leading and trailing '@', so the bracketed column name
					' carries none.
					aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' An empty filter list leaves the statement unfiltered rather than producing a bare
			' WHERE.
			If aspFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(aspFilters.ToArray, " AND ")
			End If

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					' The limit is fifteen seconds; a slower query raises a timeout that the catch
					' below wraps.
					sqlComm.CommandTimeout = 15
					' The caller's own parameter objects are attached, so the placeholders built
					' above are bound to their values by name.
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						Using dtNetDisplayURL As New clsDtNetDisplayURL
							sqlDa.Fill(dtNetDisplayURL)
							' Only the first row is kept, and any further matches are dropped.
							If dtNetDisplayURL.Rows.Count > 0 Then
								' DirectCast relies on the typed table creating clsDrNetDisplayURL
								' rows; if it did not, the InvalidCastException would be wrapped
								' by the catch below.
								drNetDisplayURL = DirectCast(dtNetDisplayURL.Rows(0), clsDrNetDisplayURL)
							End If
						End Using

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts are rethrown untouched so they are not turned into an
			' ApplicationException.
			Throw
		Catch ex As System.Exception
			' Every other failure, including the missing '@' check above, is wrapped with the
			' table name, and the original stays available as InnerException.
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return drNetDisplayURL

	End Function

	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrNetDisplayURL

		Dim drNetDisplayURL As clsDrNetDisplayURL = Nothing

		Try

			Dim aspFilters As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Only values whose runtime type is String use LIKE. Numbers, dates and a
					' Nothing value fall through to equality, because TypeOf Nothing Is String is
					' False.
					If TypeOf spParam.Value Is String Then
						aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				End If
			Next
			If aspFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(aspFilters.ToArray, " AND ")
			End If

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						Using dtNetDisplayURL As New clsDtNetDisplayURL
							sqlDa.Fill(dtNetDisplayURL)
							If dtNetDisplayURL.Rows.Count > 0 Then
								drNetDisplayURL = DirectCast(dtNetDisplayURL.Rows(0), clsDrNetDisplayURL)
							End If
						End Using

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return drNetDisplayURL

	End Function

	''' <summary>
	''' Looks up the row with the given ID and returns Nothing when none exists. If several rows
	''' shared the ID, only the first would be returned.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrNetDisplayURL

		Dim drNetDisplayURL As clsDrNetDisplayURL = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID"

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					sqlComm.Parameters.AddWithValue("@ID", intID)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						Using dtNetDisplayURL As New clsDtNetDisplayURL
							sqlDa.Fill(dtNetDisplayURL)
							If dtNetDisplayURL.Rows.Count > 0 Then
								drNetDisplayURL = DirectCast(dtNetDisplayURL.Rows(0), clsDrNetDisplayURL)
							End If
						End Using

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return drNetDisplayURL

	End Function

#End Region
#Region " Public Function GetDataTable() As clsDtNetDisplayURL "

	''' <summary>
	''' Returns every row of the table; an empty table comes back as an empty clsDtNetDisplayURL,
	''' not Nothing. The table is not wrapped in Using because ownership passes to the caller. A
	''' call with no arguments resolves to this overload rather than the ParamArray one.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						' Fill adds the result rows to the new typed table, which stays empty when
						' the query returns nothing.
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

	''' <summary>
	''' strOrderBy is appended verbatim after ORDER BY, so it must be a complete sort clause such as
	''' "[OrderPosition], [ID] DESC". An empty string leaves "ORDER BY " with nothing after it, and
	''' the server's syntax error surfaces as the wrapped ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] ORDER BY " & strOrderBy

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

#End Region
#Region " Public Function GetDataTable(...) As clsDtNetDisplayURL "

	''' <summary>
	''' Returns all rows matching every parameter by equality, built the same way as
	''' GetDataRow(ParamArray). An empty parameter list returns the whole table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			Dim aspFilters As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aspFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(aspFilters.ToArray, " AND ")
			End If

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

	''' <summary>
	''' Combines the equality filter with the caller's sort clause, and returns all matching rows in
	''' that order.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			Dim aspFilters As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aspFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(aspFilters.ToArray, " AND ")
			End If
			' ORDER BY must follow the WHERE clause, so it is appended only after the filters are
			' joined.
			strSQL &= " ORDER BY " & strOrderBy

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

	''' <summary>
	''' This is the table form of GetDataRowLike: string values become LIKE patterns and everything
	''' else uses equality, with all matches returned instead of just the first.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			Dim aspFilters As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					If TypeOf spParam.Value Is String Then
						aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				End If
			Next
			If aspFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(aspFilters.ToArray, " AND ")
			End If

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

	''' <summary>
	''' Applies the LIKE filter plus the caller's sort, and strOrderBy is appended after the WHERE
	''' exactly as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			Dim aspFilters As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					If TypeOf spParam.Value Is String Then
						aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aspFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				End If
			Next
			If aspFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(aspFilters.ToArray, " AND ")
			End If
			' Because the sort text is added last, with two LIKE filters the statement ends "...
			' WHERE [URL] LIKE @URL AND [ChannelID] = @ChannelID ORDER BY " followed by
			' strOrderBy.
			strSQL &= " ORDER BY " & strOrderBy

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

#End Region
#Region " Public Function GetDataTable(...) As clsDtNetDisplayURL "

	''' <summary>
	''' Returns a table holding the rows with the given ID, empty when there are none, instead of
	''' the single row or Nothing that GetDataRow(intID) gives. An Integer argument selects this
	''' overload over the ParamArray one.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID"

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

	''' <summary>
	''' Filters by ID and sorts by the caller's clause. Because the second argument is an Integer
	''' rather than a SqlParameter, calls that pass the ID directly resolve here instead of to the
	''' ParamArray overload.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try

			' The sort text follows the fixed "WHERE [ID] = @ID", so only the @ID placeholder
			' needs a bound value.
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)
					Using sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlComm)

						dtNetDisplayURL = New clsDtNetDisplayURL
						sqlDa.Fill(dtNetDisplayURL)

					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function

#End Region
End Class
