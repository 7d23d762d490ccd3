' Reads rows of the Journal table into the typed clsDtJournal table or the clsDsJournal DataSet.
' Every function builds one SELECT of the same thirteen columns and differs only in how it filters
' and sorts. Filters come either as a single ID bound to @ID, or as a ParamArray of SqlParameter
' whose names, with the @ removed, become column names joined with AND. The Like variants compare
' String values with LIKE and all other values with =. The Sort variants check strOrderBy against
' a pattern of column names before appending it, and every function opens its own connection from
' Settings.RmsConnectionString and wraps failures in ApplicationException.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbJournal

#Region " GetDataTable Methods "

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDtJournal</returns>
	''' <remarks>Many GetDataTableLike arguments can end in a % to do a StartsWith match.</remarks>
	Friend Shared Function GetDataTableLike( _
	ByVal ParamArray aspParams As SqlParameter() _
	) As clsDtJournal

		' Example: GetDataTableLike(New SqlParameter("@StoreID", 2), New
		' SqlParameter("@ReceiptText", "ABC%")) adds WHERE [StoreID] = @StoreID AND [ReceiptText]
		' LIKE @ReceiptText. It returns the rows of store 2 whose receipt text starts with ABC.
		Try

			' Holds one condition per parameter, and stays empty when the call passes no
			' parameters.
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & ""

			' Calling with no arguments gives an empty array, so the loop is skipped and no WHERE
			' is added.
			For Each sp As SqlParameter In aspParams

				'avoid adding a parameter that isn't actually part of the SELECT query
				If Not sp.ParameterName.StartsWith("@") Then
					' The check runs before any SQL is sent, so one bad name fails the whole call.
					' The outer Catch then wraps this exception with the table message.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				' Only a String value selects LIKE, so a String without wildcard characters acts
				' as an equality test. A number or DBNull.Value takes the = branch, and under SQL
				' Server's default ANSI_NULLS setting a comparison with NULL matches no row.
				If TypeOf sp.Value Is String Then
					' Trim strips '@' from both ends, so "@CashierID" becomes the column
					' [CashierID]. The name is not checked against the selected columns, so it
					' must name a real Journal column or the server rejects the query.
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			'If there's no where clause, then include everything
			If lstWhere.Count > 0 Then
				' Join puts AND between the conditions, so every parameter must match for a row to
				' be returned.
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Each call opens its own connection, and the Using blocks dispose the connection,
			' command and adapter even when Fill throws.
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' Fifteen seconds; a slower query raises a SqlException that the Catch below
					' wraps.
					cmd.CommandTimeout = 15
					' SqlParameterCollection refuses a parameter that another collection still
					' holds, so pass new SqlParameter objects rather than ones already added to an
					' earlier command.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)

						Dim dt As New clsDtJournal()
						' Fill loads each returned row into the typed table, matching result
						' columns to table columns by name. When no row matches, the table comes
						' back empty rather than Nothing.
						da.Fill(dt)
						' The result is returned by assigning to the function name; if any step
						' throws, the Catch rethrows and no table is returned.
						GetDataTableLike = dt

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' Rethrown unchanged so an aborting thread keeps its own exception type instead of
			' being wrapped below.
			Throw
		Catch ex As Exception
			' Any other failure, including the parameter-name check above, is wrapped with the
			' table name, and the original is kept as InnerException.
			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDtJournal</returns>
	''' <remarks>Many GetDataTableLike arguments can end in a % to do a StartsWith match.</remarks>
	Friend Shared Function GetDataTableLikeSort( _
	ByVal strOrderBy As String _
	, ByVal ParamArray aspParams As SqlParameter() _
	) As clsDtJournal

		' Builds the same WHERE as GetDataTableLike, then validates strOrderBy and appends it
		' after the WHERE, since SQL requires ORDER BY to come last.
		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & ""

			For Each sp As SqlParameter In aspParams

				'avoid adding a parameter that isn't actually part of the SELECT query
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				If TypeOf sp.Value Is String Then
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			'If there's no where clause, then include everything
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' strOrderBy & "" turns Nothing into an empty string, which the pattern accepts.
			' Matching ignores case and allows blank text, or a comma list of items, each
			' optionally followed by ASC or DESC. Each item is a bare word or a bracketed name of
			' word characters and spaces, optionally joined into dotted parts. For example,
			' "[Time] DESC, ID" passes, while "ID + 1" or text with a quote, semicolon or
			' parenthesis fails.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				' Thrown before connecting, so rejected sort text never reaches the server; the
				' outer Catch wraps it.
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			' Whitespace-only text passes the pattern but is skipped here, so it adds no ORDER BY.
			If (strOrderBy & "").Trim() <> "" Then strSQL &= " " & "ORDER BY" & " " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)

						Dim dt As New clsDtJournal()
						da.Fill(dt)
						GetDataTableLikeSort = dt

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDtJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable( _
	ByVal intID As Integer _
	) As clsDtJournal

		' Returns the rows whose [ID] equals intID, as a clsDtJournal that is empty when none
		' match.
		Try

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & " WHERE [ID] = @ID" _
			 & ""

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					' AddWithValue infers an Int parameter from the Integer argument, so @ID is
					' compared as a number.
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)

						Dim dt As New clsDtJournal()
						da.Fill(dt)
						GetDataTable = dt

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDtJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort( _
	ByVal strOrderBy As String _
	, ByVal intID As Integer _
	) As clsDtJournal

		Try

			' Here validation comes before the SQL is built, unlike the ParamArray Sort variants,
			' but the pattern and the accepted text are the same.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' The If operator adds ORDER BY only for non-blank text. With a single ID filter, the
			' sort only orders rows that share that ID.
			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & " WHERE [ID] = @ID" _
			 & If((strOrderBy & "").Trim() <> "", " ORDER BY " & strOrderBy, "") _
			 & ""

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)

						Dim dt As New clsDtJournal()
						da.Fill(dt)
						GetDataTableSort = dt

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

#End Region


#Region " GetDataSet Methods "

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet() As clsDsJournal

		' Has no filter and returns every Journal row, loaded into the DataSet rather than a
		' standalone table.
		Try

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & ""

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						' Fill places the rows in the DataSet table named Journal, adding a table
						' of that name if the DataSet has none, so callers read the rows under
						' that name.
						da.Fill(ds, "Journal")
						GetDataSet = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort( _
	ByVal strOrderBy As String _
	) As clsDsJournal

		' Returns the whole table with an optional sort. GetDataSetSort("") or
		' GetDataSetSort(Nothing) returns the same rows as GetDataSet().
		Try

			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & If((strOrderBy & "").Trim() <> "", " ORDER BY " & strOrderBy, "") _
			 & ""

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						' Same Journal table name as GetDataSet, so both fill the DataSet the same
						' way.
						da.Fill(ds, "Journal")
						GetDataSetSort = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet( _
	ByVal ParamArray aspParams As SqlParameter() _
	) As clsDsJournal

		' Unlike the Like variants, every parameter is compared with =, String values included. A
		' value of "ABC%" therefore matches only text equal to ABC% under the column's collation.
		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & ""

			For Each sp As SqlParameter In aspParams

				'avoid adding a parameter that isn't actually part of the SELECT query
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				' For example, a parameter named @BatchNumber adds "[BatchNumber] = @BatchNumber".
				' With no parameters the result matches GetDataSet(): every row.
				lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			'If there's no where clause, then include everything
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						da.Fill(ds, "Journal")
						GetDataSet = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort( _
	ByVal strOrderBy As String _
	, ByVal ParamArray aspParams As SqlParameter() _
	) As clsDsJournal

		' Combines the equality filter of GetDataSet(ParamArray) with the validated sort of
		' GetDataSetSort; with no parameters it returns every row in the requested order.
		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & ""

			For Each sp As SqlParameter In aspParams

				'avoid adding a parameter that isn't actually part of the SELECT query
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			'If there's no where clause, then include everything
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Checked after the WHERE text is built but before connecting, so rejected sort text
			' still sends nothing to the server.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			' The ORDER BY text is concatenated rather than parameterized, which is why the
			' pattern check above must stay ahead of this line.
			If (strOrderBy & "").Trim() <> "" Then strSQL &= " " & "ORDER BY" & " " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						da.Fill(ds, "Journal")
						GetDataSetSort = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetLike( _
	ByVal ParamArray aspParams As SqlParameter() _
	) As clsDsJournal

		' Uses the same conditions as GetDataTableLike, but the rows land in the DataSet's Journal
		' table.
		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & ""

			For Each sp As SqlParameter In aspParams

				'avoid adding a parameter that isn't actually part of the SELECT query
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				' Example: @CustomerID with the Integer 7 adds [CustomerID] = @CustomerID.
				' @ReceiptText with "%" alone adds a LIKE that matches any non-NULL text.
				If TypeOf sp.Value Is String Then
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			'If there's no where clause, then include everything
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						da.Fill(ds, "Journal")
						GetDataSetLike = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetLikeSort( _
	ByVal strOrderBy As String _
	, ByVal ParamArray aspParams As SqlParameter() _
	) As clsDsJournal

		' Combines LIKE filtering with the validated sort. For example, strOrderBy "[Time] DESC"
		' with @StoreID = 2 builds "... FROM [Journal] WHERE [StoreID] = @StoreID ORDER BY [Time]
		' DESC".
		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & ""

			For Each sp As SqlParameter In aspParams

				'avoid adding a parameter that isn't actually part of the SELECT query
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				If TypeOf sp.Value Is String Then
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			'If there's no where clause, then include everything
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			' Appended last, after the WHERE; because the text is concatenated, the pattern check
			' just above must run first.
			If (strOrderBy & "").Trim() <> "" Then strSQL &= " " & "ORDER BY" & " " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						da.Fill(ds, "Journal")
						GetDataSetLikeSort = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet( _
	ByVal intID As Integer _
	) As clsDsJournal

		' GetDataSet(5) returns the rows with [ID] = 5 in the DataSet's Journal table, or an empty
		' Journal table when none match.
		Try

			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & " WHERE [ID] = @ID" _
			 & ""

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					' The Integer argument is bound as a parameter, so intID never becomes part of
					' the SQL text.
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						da.Fill(ds, "Journal")
						GetDataSet = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets contents of dbo.Journal
	''' </summary>
	''' <returns>Returns a clsDsJournal</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort( _
	ByVal strOrderBy As String _
	, ByVal intID As Integer _
	) As clsDsJournal

		' Applies the ID filter plus an optional sort, validating before the SQL is built, as
		' GetDataTableSort does.
		Try

			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' ORDER BY is added only for non-blank text, so a blank strOrderBy yields the same
			' query as GetDataSet(intID).
			Dim strSQL As String = "" _
			 & "SELECT" _
			 & " [ID]" _
			 & ", [StoreID]" _
			 & ", [Time]" _
			 & ", [TransactionType]" _
			 & ", [ReferenceID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [OrderHistoryID]" _
			 & ", [BatchNumber]" _
			 & ", [ReceiptText]" _
			 & ", [DBTimeStamp]" _
			 & ", [Compressed]" _
			 & ", [ReceiptCompressed]" _
			 & " FROM [Journal]" _
			 & " WHERE [ID] = @ID" _
			 & If((strOrderBy & "").Trim() <> "", " ORDER BY " & strOrderBy, "") _
			 & ""

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)

						Dim ds As New clsDsJournal()
						da.Fill(ds, "Journal")
						GetDataSetSort = ds

					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The same wrapping covers rejected ORDER BY text, so the caller sees an
			' ApplicationException whose InnerException carries the "Invalid ORDER BY clause"
			' message.
			Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data from table ""Journal"": " & ex.Message, ex)
		End Try

	End Function


#End Region

End Class
