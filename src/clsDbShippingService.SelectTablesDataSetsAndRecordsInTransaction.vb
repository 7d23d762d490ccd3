' Reads rows of the ShippingService table on a connection and transaction the caller already
' holds, returning a typed table or a typed data set. Every reader sends the same fixed column
' list and differs only in how it narrows and orders the rows: by one ID, by a WHERE clause built
' from caller-supplied SqlParameter objects (equality, or LIKE for string values), or by a
' caller-supplied ORDER BY clause that must first pass CheckOrderByClause. The caller owns the
' connection and the transaction; each method creates and disposes only its own SqlCommand and
' SqlDataAdapter. Except for thread aborts, every failure comes back as an ApplicationException
' that carries the original exception as its inner exception.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShippingService

	''' <summary>
	''' Returns the clause unchanged once it passes the pattern, or throws. Null or empty input
	''' skips the pattern and is returned as it is, so the sorting readers need a non-empty clause
	''' or their SQL ends in a bare "ORDER BY". The pattern is case-insensitive, so "dbo.[Ship Name]
	''' asc, ID" is accepted. "Name DESC DESC" is refused because each item allows at most one
	''' direction word.
	''' </summary>
	Private Shared Function CheckOrderByClause(ByVal strOrderBy As String) As String
		' Only column names, separators and sort directions are allowed in the ORDER BY clause
		If String.IsNullOrEmpty(strOrderBy) Then Return strOrderBy
		' Each comma-separated item must be a column name, optionally bracketed or dotted, with
		' an optional ASC or DESC, so "[Name] DESC, [ID]" passes while anything with a quote,
		' semicolon, hyphen, parenthesis or further word is refused. The clause is pasted into
		' the SQL text, so this pattern is all that stands between the caller's text and the
		' statement.
		If Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then
			' Callers run this check inside their own Try block, so this exception comes back to
			' their caller wrapped in the "Error retrieving data" ApplicationException, with the
			' ORDER BY message in the text.
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		Return strOrderBy
	End Function

	''' <summary>
	''' Loads the rows whose ID equals intID into a new typed table. No match gives an empty table
	''' rather than Nothing.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Int32 _
	 ) As clsDtShippingService

		Try
			' Create sql statement
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]" & " " & _
			 "WHERE [ID] = @ID"

			' The command is tied to the caller's transaction. SqlClient refuses to run a command
			' on a connection with a pending transaction unless that transaction is set on the
			' command, and the transaction must belong to scConnection.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				' Fifteen seconds instead of the SqlClient default of thirty. A timeout raises a
				' SqlException, which the Catch below wraps.
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers an int parameter from the Int32 argument, so the ID never
				' becomes part of the SQL text.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				' The adapter only runs cmdToExecute as its select command. Disposing it and the
				' command leaves the caller's connection and transaction untouched.
				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtToReturn As New clsDtShippingService
					' Fill adds one row per result row to the typed table, matching result columns
					' to the table's columns by name.
					adpToFill.Fill(dtToReturn)
					Return dtToReturn
				End Using
			End Using


		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so it is not disguised as a data error by the
			' wrapping below.
			Throw

		Catch ex As Exception
			' The original exception is kept as the inner exception, and its message is appended,
			' so the SQL error text stays visible to callers.
			Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same query as GetDataTable, with the checked clause appended after the ID filter.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Int32 _
	 ) As clsDtShippingService

		Try
			' Create sql statement
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]" & " " & _
			 "WHERE [ID] = @ID" & " " & _
			 "ORDER BY " & CheckOrderByClause(strOrderBy)

			' Order of work: the SQL string, including the CheckOrderByClause call, is finished
			' before this command exists. An invalid clause therefore throws before any database
			' work and is wrapped by the Catch below.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtToReturn As New clsDtShippingService
					adpToFill.Fill(dtToReturn)
					Return dtToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every row of the table, unfiltered and unsorted, in a new typed data set.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction _
	 ) As clsDsShippingService

		Try
			' Create sql statement
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]"

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					' Passing "ShippingService" as the source table name makes Fill put the rows
					' into the set's table of that name, or create a table with that name if the
					' set has none.
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Unfiltered read of the whole table, sorted by the checked clause. For example, "Name" gives
	''' "... FROM [ShippingService] ORDER BY Name".
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction _
	 ) As clsDsShippingService

		Try
			' Create sql statement
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]" & " " & _
			 "ORDER BY " & CheckOrderByClause(strOrderBy)

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Builds one equality test per supplied parameter and joins the tests with AND. Each column
	''' name is taken from the parameter name itself. With no parameters, no WHERE is added and
	''' every row is returned.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsShippingService

		Try
			' Create sql statement - self generate where clause
			Dim sqlParam As SqlParameter
			' Collects the individual "[column] = @column" tests before they are joined into a
			' WHERE clause.
			Dim colSqlParams As New List(Of String)
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]"

			' Parameters are checked and turned into tests in the order given, and that order is
			' also the order of the AND terms.
			For Each sqlParam In aspParams
				' The leading '@' is required because the same name serves both as the SQL
				' placeholder and, with the '@' removed, as the column name.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sqlParam.ParameterName)
				End If
				' For example, "@CarrierID" becomes "[CarrierID] = @CarrierID". Trim removes '@'
				' from both ends of the name. A DBNull value becomes a comparison with NULL, which
				' matches no row under standard NULL semantics.
				colSqlParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			' Two parameters, @CarrierID and @HQID, give " WHERE [CarrierID] = @CarrierID AND
			' [HQID] = @HQID".
			If colSqlParams.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParams.ToArray, " AND ")
			End If

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				' The caller's own parameter objects are attached to this command, not copies of
				' them. A SqlParameter can belong to only one parameter collection, so each call
				' needs fresh instances.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same filter building as the parameter overload of GetDataSet, followed by the checked ORDER
	''' BY.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsShippingService

		Try
			' Create sql statement - self generate where clause
			Dim sqlParam As SqlParameter
			Dim colSqlParams As New List(Of String)
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sqlParam.ParameterName)
				End If
				colSqlParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			If colSqlParams.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParams.ToArray, " AND ")
			End If

			' ORDER BY has to come after the WHERE clause, so it is appended only once the filter
			' is complete. An empty clause leaves a bare "ORDER BY" that the server rejects.
			strSQL &= " ORDER BY " & CheckOrderByClause(strOrderBy)
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				' Added after the SQL text is complete. The placeholders in the WHERE clause are
				' named after these same parameters, so their names must match.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Like the parameter overload of GetDataSet, except that string values are compared with LIKE,
	''' so a filter can be a pattern instead of an exact value.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsShippingService

		Try
			' Create sql statement - self generate where clause
			Dim sqlParam As SqlParameter
			Dim colSqlParams As New List(Of String)
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sqlParam.ParameterName)
				End If
				' The choice between LIKE and equality follows the runtime type of the value, not
				' the parameter's SqlDbType. A string value gives LIKE. An Int32, a DBNull or any
				' other non-string value gives equality.
				If TypeOf sqlParam.Value Is String Then
					' The caller supplies the wildcards in the value. For example, @Name =
					' "Ground%" gives "[Name] LIKE @Name" and matches names that start with
					' Ground. Without % or _, the test works as an exact match.
					colSqlParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					' Non-string values keep the exact-match form used by the plain filter
					' overloads, for example "[CarrierID] = @CarrierID".
					colSqlParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			If colSqlParams.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParams.ToArray, " AND ")
			End If

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' LIKE filtering as in GetDataSetLike, then the checked ORDER BY appended after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsShippingService

		Try
			' Create sql statement - self generate where clause
			Dim sqlParam As SqlParameter
			Dim colSqlParams As New List(Of String)
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sqlParam.ParameterName)
				End If
				If TypeOf sqlParam.Value Is String Then
					colSqlParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					colSqlParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			If colSqlParams.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParams.ToArray, " AND ")
			End If

			' Appended after the LIKE/equality terms are joined. An invalid clause throws here,
			' before the command is built, and the Catch below wraps it.
			strSQL &= " ORDER BY " & CheckOrderByClause(strOrderBy)
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Single-ID read as in GetDataTable, but the rows go into a typed data set under the table
	''' name ShippingService instead of a standalone table.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Int32 _
	 ) As clsDsShippingService

		Try
			' Create sql statement
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]" & " " & _
			 "WHERE [ID] = @ID"

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Runs the same ID query as the ID overload of GetDataSet and returns a typed data set. It
	''' differs only in the method name given in its error message. No match gives a set whose table
	''' has no rows.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Int32 _
	 ) As clsDsShippingService

		Try
			' Create sql statement
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]" & " " & _
			 "WHERE [ID] = @ID"

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using


		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingService.GetRecord: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds the same AND-joined equality filter as the parameter overload of GetDataSet. With no
	''' parameters, it returns every row, not one record.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsShippingService

		Try
			' Create sql statement - self generate where clause
			Dim sqlParam As SqlParameter
			Dim colSqlParams As New List(Of String)
			Dim strSQL As String = _
			 "SELECT " & _
			 "[ID], " & _
			 "[CarrierID], " & _
			 "[Name], " & _
			 "[ChargeByWeight], " & _
			 "[Interpolate], " & _
			 "[Value1], " & _
			 "[Charge1], " & _
			 "[Value2], " & _
			 "[Charge2], " & _
			 "[Value3], " & _
			 "[Charge3], " & _
			 "[Value4], " & _
			 "[Charge4], " & _
			 "[Value5], " & _
			 "[Charge5], " & _
			 "[Value6], " & _
			 "[Charge6], " & _
			 "[Value7], " & _
			 "[Charge7], " & _
			 "[Value8], " & _
			 "[Charge8], " & _
			 "[Value9], " & _
			 "[Charge9], " & _
			 "[Value10], " & _
			 "[Charge10], " & _
			 "[Value11], " & _
			 "[Charge11], " & _
			 "[Value12], " & _
			 "[Charge12], " & _
			 "[Value13], " & _
			 "[Charge13], " & _
			 "[Value14], " & _
			 "[Charge14], " & _
			 "[Value15], " & _
			 "[Charge15], " & _
			 "[LastUpdated], " & _
			 "[DBTimeStamp], " & _
			 "[HQID], " & _
			 "[Code]" & " " & _
			 "FROM [ShippingService]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sqlParam.ParameterName)
				End If
				' Each parameter adds an exact-match term regardless of its value type. No LIKE is
				' used here, even for strings.
				colSqlParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			If colSqlParams.Count > 0 Then
				strSQL &= " WHERE " & Join(colSqlParams.ToArray, " AND ")
			End If

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				' The parameters are bound by name to the placeholders written into the WHERE
				' clause above, so a renamed parameter changes both the column tested and the
				' placeholder.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As New clsDsShippingService
					adpToFill.Fill(dsToReturn, "ShippingService")
					Return dsToReturn
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Failures carry this method's name in their message, which separates them from the
			' data set readers' errors in logs.
			Throw New ApplicationException("clsDbShippingService.GetRecord: Error retrieving data " & _
		 "from table ""ShippingService"": " & ex.Message, ex)
		End Try
	End Function

End Class
