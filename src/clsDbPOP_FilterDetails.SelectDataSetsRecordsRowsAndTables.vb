' Reads rows of the POP_FilterDetails table into the typed clsDsPOP_FilterDetails DataSet, its
' typed table, or a single typed row. Every method starts from the same seven-column SELECT. Where
' SqlParameters are given, a WHERE clause is appended that ANDs one condition per parameter, with
' the column named by stripping '@' from the parameter name; the Like variants compare string
' values with LIKE and all other values with =. The sort variants append an ORDER BY only after
' IsValidOrderByExpression accepts it. DataSet methods open their own connection from
' Settings.RmsConnectionString, while DataRow and DataTable methods run on a connection the caller
' supplies.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOP_FilterDetails

	''' <summary>
	''' Checks that a sort expression only names columns, optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Function IsValidOrderByExpression(ByVal strOrderBy As String) As Boolean
		' Nothing is treated as an empty string, which fails because each item needs at least one
		' word character, so a missing sort expression is rejected. Each comma-separated item is a
		' name of letters, digits or underscores, optionally in square brackets, then optionally
		' ASC or DESC in any case. For example "FilterName desc, [ID]" passes, while
		' "LEN(FilterName)" or "FilterName DESC;" fails.
		Return Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)
	End Function

#Region " GetDataSetLike and GetDataSetSortLike functions "

	''' <summary>
	''' Return a strongly-typed "clsDsPOP_FilterDetails" DataSet, where all parameters are used as
	''' [ColumnName] LIKE @ParameterName.
	''' For parameters using any other comparison operator,
	''' use the GetDataSet(...) function.
	''' </summary>
	Friend Overloads Shared Function GetDataSetLike( _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsPOP_FilterDetails

		' The whole body, including the '@' check, sits inside Try, so its own
		' ApplicationExceptions are caught below and wrapped again with the method prefix, keeping
		' the original as InnerException.
		Try

			' Holds one condition per parameter; they are joined with AND once the loop ends.
			Dim arl_Fields As New List(Of String)
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Build a parametrised query, the WHERE clause being built from ASP Parameters
			For Each sp As SqlParameter In aspParams

				' Validate that we've been given the right kind of parameters
				If ( Not sp.ParameterName.StartsWith("@") ) Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName _
				)

				' String values become LIKE conditions, so % and _ in the value act as SQL
				' wildcards; any other type, or a Nothing value, gets an equality test. For
				' example @FilterName = "Day%" gives [FilterName] LIKE @FilterName, and @ID = 5
				' gives [ID] = @ID.
				If TypeOf sp.Value Is String Then
					' Trim removes '@' from both ends of the name to form the column, so each
					' parameter name must match a column of the table.
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] LIKE " & sp.ParameterName)
				Else
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] = " & sp.ParameterName)
				End If

			Next

			' With no parameters the WHERE clause is left off and every row of the table is
			' returned.
			If arl_Fields.Count > 0 Then strSQLCmd &= " WHERE " & Join(arl_Fields.ToArray, " AND ")

			' Load the strongly-typed DataSet
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				' The connection belongs to this method and is disposed when the Using block ends,
				' even if the fill throws.
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQLCmd, cn)
					' The query gets 15 seconds before SqlCommand raises a timeout, which the
					' Catch below wraps like any other error.
					cmd.CommandTimeout = 15

					' The caller's parameter objects are attached to this command and supply the
					' values that the SQL text refers to by name.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						' Assigning to the function name sets the return value; it is only set
						' once the query is under way, so an earlier failure leaves through the
						' Catch instead.
						GetDataSetLike = New clsDsPOP_FilterDetails
						' Rows are loaded into the DataSet table named POP_FilterDetails.
						da.Fill(GetDataSetLike, "POP_FilterDetails")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it is not wrapped like other errors.
			Throw
		Catch ex As Exception
			' Any other failure becomes an ApplicationException naming the table, with the
			' original message appended and kept as InnerException.
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message _
			, ex)
		End Try

	End Function

	''' <summary>
	''' Return a strongly-typed, SORTED "clsDsPOP_FilterDetails" DataSet, where all parameters are used
	''' as [ColumnName] LIKE @ParameterName.
	''' For parameters using any other comparison operator,
	''' use the GetDataSet(..) function.
	''' </summary>
	''' <param name="strOrderBy">e.g. "ColumnName [ASC|DESC][, ColumnName [ASC|DESC]...]"</param>
	''' <param name="aspParams">Where clause parameters</param>
	Friend Overloads Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsPOP_FilterDetails

		Try

			Dim arl_Fields As New List(Of String)
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Build a parametrised query, the WHERE clause being built from ASP Parameters
			For Each sp As SqlParameter In aspParams

				' Validate that we've been given the right kind of parameters
				If ( Not sp.ParameterName.StartsWith("@") ) Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName _
				)

				' Same LIKE-or-equals rule as GetDataSetLike: strings match as patterns, other
				' values exactly.
				If TypeOf sp.Value Is String Then
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] LIKE " & sp.ParameterName)
				Else
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] = " & sp.ParameterName)
				End If

			Next

			If arl_Fields.Count > 0 Then strSQLCmd &= " WHERE " & Join(arl_Fields.ToArray, " AND ")
			' The sort check runs after the WHERE clause is built and before anything is sent, so
			' a rejected or empty strOrderBy never reaches the database; the throw is inside Try,
			' so the caller receives it wrapped by the Catch below.
			If Not IsValidOrderByExpression(strOrderBy) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' ORDER BY must follow WHERE; the expression goes in as text because column names
			' cannot be passed as SqlParameters. For example "FilterName DESC" with @ID = 5 gives
			' "... WHERE [ID] = @ID ORDER BY FilterName DESC".
			strSQLCmd &= " ORDER BY " & strOrderBy

			' Load the strongly-typed DataSet
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQLCmd, cn)
					cmd.CommandTimeout = 15

					' Binds the parameter objects to this command, as in GetDataSetLike.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetLikeSort = New clsDsPOP_FilterDetails
						da.Fill(GetDataSetLikeSort, "POP_FilterDetails")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message _
			, ex)
		End Try

	End Function

#End Region

#Region " GetRecord functions.  DEPRECATED; please use GetDataSet and GetDataSetLike instead!! "

	''' <summary>
	''' Returns the whole table in a new DataSet, with no filter or ordering.
	''' </summary>
	Friend Overloads Shared Function GetRecord() _
	 As clsDsPOP_FilterDetails

		Try

			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Load the strongly-typed DataSet
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQLCmd, cn)
					cmd.CommandTimeout = 15

					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetRecord = New clsDsPOP_FilterDetails
						da.Fill(GetRecord, "POP_FilterDetails")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetRecord: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message _
			, ex)
		End Try

	End Function

	''' <param name="aspParams">Where clause parameters</param>
	Friend Overloads Shared Function GetRecord( _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsPOP_FilterDetails

		Try

			Dim arl_Fields As New List(Of String)
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Build a parametrised query, the WHERE clause being built from ASP Parameters
			For Each sp As SqlParameter In aspParams

				' Validate that we've been given the right kind of parameters
				If ( Not sp.ParameterName.StartsWith("@") ) Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName _
				)

				' Unlike GetRecordLike, every parameter becomes an equality test, strings
				' included, so a value such as "Day%" matches only that exact text.
				arl_Fields.Add("[" & sp.ParameterName.Trim( _
				 New Char() {"@"c} _
				) & "] = " & sp.ParameterName)

			Next

			If arl_Fields.Count > 0 Then strSQLCmd &= " WHERE " & Join(arl_Fields.ToArray, " AND ")

			' Load the strongly-typed DataSet
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQLCmd, cn)
					cmd.CommandTimeout = 15

					' Without these the placeholders in the WHERE clause would have no values and
					' the query would fail.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetRecord = New clsDsPOP_FilterDetails
						da.Fill(GetRecord, "POP_FilterDetails")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetRecord: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message _
			, ex)
		End Try

	End Function

	''' <param name="aspParams">Where clause parameters</param>
	Friend Shared Function GetRecordLike( _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsPOP_FilterDetails

		Try

			Dim arl_Fields As New List(Of String)
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Build a parametrised query, the WHERE clause being built from ASP Parameters
			For Each sp As SqlParameter In aspParams

				' Validate that we've been given the right kind of parameters
				If ( Not sp.ParameterName.StartsWith("@") ) Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName _
				)

				' Same condition building as GetDataSetLike: strings use LIKE, everything else
				' uses =.
				If TypeOf sp.Value Is String Then
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] LIKE " & sp.ParameterName)
				Else
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] = " & sp.ParameterName)
				End If

			Next

			If arl_Fields.Count > 0 Then strSQLCmd &= " WHERE " & Join(arl_Fields.ToArray, " AND ")

			' Load the strongly-typed DataSet
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQLCmd, cn)
					cmd.CommandTimeout = 15

					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetRecordLike = New clsDsPOP_FilterDetails
						da.Fill(GetRecordLike, "POP_FilterDetails")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetRecord: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message _
			, ex)
		End Try

	End Function

#End Region

#Region " GetDataRow functions "

	''' <param name="scConnection">SqlConnection instance for reading</param>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) _
	 As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails

		' Stays Nothing when the query returns no rows, which is what the caller gets for no
		' match.
		Dim drRecord As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails = Nothing
		Try

			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"
			' Runs on the caller's connection; SqlDataAdapter.Fill opens it if closed and closes
			' it again afterwards, and leaves an already open connection open, so the caller keeps
			' ownership.
			Using scCmd As New SqlClient.SqlCommand(strSQLCmd, scConnection)
				scCmd.CommandTimeout = 15

				Using sdaTable As New SqlClient.SqlDataAdapter(scCmd)
					Using dtRecords As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
						sdaTable.Fill(dtRecords)
						' Only the first row read is returned and any further rows are dropped;
						' since the query has no ORDER BY, which row comes first is up to the
						' database.
						If dtRecords.Rows.Count > 0 Then drRecord = DirectCast(dtRecords.Rows(0), clsDbPOP_FilterDetails.clsDrPOP_FilterDetails)
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataRow: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)
		End Try

		Return drRecord

	End Function

	''' <param name="scConnection">SqlConnection instance for reading</param>
	''' <param name="aspParams">Where clause parameters</param>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails

		Dim drRecord As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails = Nothing
		Try

			Dim arl_Fields As New List(Of String)
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Build a parametrised query, the WHERE clause being built from ASP Parameters
			For Each sp As SqlParameter In aspParams

				' Each name must start with '@' because it is used verbatim as the placeholder in
				' the SQL text.
				If ( Not sp.ParameterName.StartsWith("@") ) Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName _
				)

				' Equality only, as in GetRecord with parameters.
				arl_Fields.Add("[" & sp.ParameterName.Trim( _
				 New Char() {"@"c} _
				) & "] = " & sp.ParameterName)

			Next

			If arl_Fields.Count > 0 Then strSQLCmd &= " WHERE " & Join(arl_Fields.ToArray, " AND ")

			Using scCmd As New SqlClient.SqlCommand(strSQLCmd, scConnection)
				scCmd.CommandTimeout = 15
				' Binds the caller's parameters to this command so the placeholders have values.
				scCmd.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlClient.SqlDataAdapter(scCmd)
					Using dtRecords As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
						sdaTable.Fill(dtRecords)
						' Several rows may match when not every key column is given; only the
						' first one read is returned.
						If dtRecords.Rows.Count > 0 Then drRecord = DirectCast(dtRecords.Rows(0), clsDbPOP_FilterDetails.clsDrPOP_FilterDetails)
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataRow: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)
		End Try

		Return drRecord

	End Function

	''' <param name="scConnection">SqlConnection instance for reading</param>
	''' <param name="aspParams">Where clause parameters</param>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails

		Dim drRecord As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails = Nothing
		Try

			Dim arl_Fields As New List(Of String)
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Build a parametrised query, the WHERE clause being built from ASP Parameters
			For Each sp As SqlParameter In aspParams

				If ( Not sp.ParameterName.StartsWith("@") ) Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName _
				)

				' Strings use LIKE and other values use =, matching GetDataSetLike.
				If TypeOf sp.Value Is String Then
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] LIKE " & sp.ParameterName)
				Else
					arl_Fields.Add("[" & sp.ParameterName.Trim( _
					 New Char() {"@"c} _
					) & "] = " & sp.ParameterName)
				End If

			Next

			If arl_Fields.Count > 0 Then strSQLCmd &= " WHERE " & Join(arl_Fields.ToArray, " AND ")

			Using scCmd As New SqlClient.SqlCommand(strSQLCmd, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlClient.SqlDataAdapter(scCmd)
					Using dtRecords As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
						sdaTable.Fill(dtRecords)
						' A LIKE pattern can match many rows; only the first one read is returned,
						' and Nothing when none match.
						If dtRecords.Rows.Count > 0 Then drRecord = DirectCast(dtRecords.Rows(0), clsDbPOP_FilterDetails.clsDrPOP_FilterDetails)
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataRow: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)
		End Try

		Return drRecord

	End Function

#End Region

#Region " GetDataTable functions "

	''' <param name="scConnection">SqlConnection instance for reading</param>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) _
	 As clsDbPOP_FilterDetails.clsDtPOP_FilterDetails

		Try
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"
			' Works on the caller's connection, opened and closed by Fill only if it was closed
			' beforehand.
			Using scCmd As New SqlClient.SqlCommand(strSQLCmd, scConnection)
				scCmd.CommandTimeout = 15

				Using sdaTable As New SqlClient.SqlDataAdapter(scCmd)
					' A new typed table is returned even when no rows match, so callers get an
					' empty table rather than Nothing.
					Dim dtReturn As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
					sdaTable.Fill(dtReturn)
					GetDataTable = dtReturn
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)
		End Try

	End Function

	''' <param name="strOrderBy">e.g. "ColumnName [ASC|DESC][, ColumnName [ASC|DESC]...]"</param>
	''' <param name="scConnection">SqlConnection instance for reading</param>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection _
	) As clsDbPOP_FilterDetails.clsDtPOP_FilterDetails

		Try
			' The check comes before the SQL text is built; a rejected or Nothing expression
			' throws here and is wrapped by the Catch below with the GetDataTable prefix.
			If Not IsValidOrderByExpression(strOrderBy) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' For example, strOrderBy "FilterName DESC, ID" gives "... FROM [POP_FilterDetails]
			' ORDER BY FilterName DESC, ID", with no WHERE clause, so every row is returned in
			' that order.
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails] ORDER BY " & strOrderBy
			Using scCmd As New SqlClient.SqlCommand(strSQLCmd, scConnection)
				scCmd.CommandTimeout = 15

				Using sdaTable As New SqlClient.SqlDataAdapter(scCmd)
					Dim dtReturn As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
					sdaTable.Fill(dtReturn)
					GetDataTableSort = dtReturn
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)
		End Try

	End Function

	''' <param name="scConnection">SqlConnection instance for reading</param>
	''' <param name="aspParams">Where clause parameters</param>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbPOP_FilterDetails.clsDtPOP_FilterDetails

		Try

			Dim arl_Fields As New List(Of String)
			Dim strSQLCmd As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			' Build a parametrised query, the WHERE clause being built from ASP Parameters
			For Each sp As SqlParameter In aspParams

				' Names without a leading '@' are rejected before any SQL runs, and the error is
				' wrapped by the Catch below.
				If ( Not sp.ParameterName.StartsWith("@") ) Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName _
				)

				' Equality only, strings included, so this overload cannot do pattern matching.
				arl_Fields.Add("[" & sp.ParameterName.Trim( _
				 New Char() {"@"c} _
				) & "] = " & sp.ParameterName)

			Next

			If arl_Fields.Count > 0 Then strSQLCmd &= " WHERE " & Join(arl_Fields.ToArray, " AND ")

			Using scCmd As New SqlClient.SqlCommand(strSQLCmd, scConnection)
				scCmd.CommandTimeout = 15
				' The parameter objects are attached to this command, supplying the values for the
				' WHERE placeholders.
				scCmd.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlClient.SqlDataAdapter(scCmd)
					Dim dtReturn As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
					sdaTable.Fill(dtReturn)
					' The table is returned even when empty; a failure before this line leaves
					' through the Catch instead.
					GetDataTable = dtReturn
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)
		End Try

	End Function

#End Region


End Class
