Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbExchange

	''' <summary>
	'''   Populates a DataRow from the "Exchange" table matching the supplied arguments.
	''' </summary>
	''' <remarks>
	'''   Assumes that all params with a <c>String</c> value type will be checked with a
	'''   <c>Like</c> statement instead of '<c>=</c>' in the generated <c>WHERE</c> clause.
	''' </remarks>
	''' <param name="aspParams">The arguments with which to populate a WHERE clause.</param>
	''' <returns>
	'''   A populated DataRow from the "Exchange" table.
	'''	</returns>
	Friend Shared Function GetDataRowLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDrExchange
		' Returns Nothing when no row matches. A call with no parameters keeps the first row of
		' the whole table.
		Dim drThis As clsDrExchange = Nothing	 ' DataRow
		Dim lstWhere As List(Of String)			 ' Parameter List
		Dim sbSelect As String							' SQL Query Statement
		Dim spThis As SqlParameter					 ' Parameter

		Try

			lstWhere = New List(Of String)
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"
			For Each spThis In aspParams
				' This is thrown inside the Try, so the caller receives it wrapped in the
				' ApplicationException built below, with this one as InnerException.
				If Not spThis.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				 spThis.ParameterName)
				' Only a value whose runtime type is String gets LIKE. The caller supplies any %
				' or _ wildcards, and without them LIKE matches the whole value. A DBNull value is
				' not a String, so it gets "=".
				If TypeOf spThis.Value Is String Then
					' The name minus its '@' must be the column name. For example, "@Comment" with
					' the value "%stock%" gives "[Comment] LIKE @Comment".
					lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next
			' Conditions are joined with AND, so each extra parameter narrows the match. With no
			' parameters there is no WHERE clause and every row qualifies.
			If lstWhere.Count > 0 Then sbSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					' A query running past 15 seconds raises a timeout SqlException, which the
					' handler below wraps.
					cmDb.CommandTimeout = 15
					' The caller's own SqlParameter objects join this command's collection. A
					' SqlParameter can belong to only one collection at a time, so build fresh
					' ones for each call.
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						Using dtResults As New clsDtExchange
							daDb.Fill(dtResults)
							If dtResults.Rows.Count > 0 Then
								' Only the first row is kept. With no ORDER BY, which of several
								' matching rows comes first is up to the server.
								drThis = dtResults.Rows(0)
							End If
						End Using ' dtResults As clsDtExchange
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			' This catch must stay ahead of the general one so that an abort is rethrown as itself
			' instead of being wrapped.
			Throw
		Catch ex As Exception
			' The original exception, such as a SqlException for an unknown column name, stays
			' available as InnerException.
			Throw New ApplicationException("clsDbExchange.GetDataRow: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return drThis

	End Function ' GetDataRowLike

	''' <summary>
	'''   Populates a DataRow from the "Exchange" table matching the supplied arguments.
	''' </summary>
	''' <param name="aspParams">The arguments with which to populate a WHERE clause.</param>
	''' <returns>
	'''   A populated DataRow from the "Exchange" table.
	'''	</returns>
	Friend Shared Overloads Function GetDataRow( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDrExchange
		' Works like GetDataRowLike, except every parameter, strings included, is matched with
		' "=".
		Dim drThis As clsDrExchange = Nothing ' DataRow
		Dim lstWhere As List(Of String)       ' Parameter List
		Dim sbSelect As String							' SQL Query Statement
		Dim spThis As SqlParameter				 ' Parameter

		Try

			lstWhere = New List(Of String)
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"
			For Each spThis In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				 spThis.ParameterName)
				' For example, "@Status" gives "[Status] = @Status". Trim removes '@' from both
				' ends of the name.
				lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next
			If lstWhere.Count > 0 Then sbSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					' The parameter objects are taken over by this command's collection, so do not
					' pass the same instances to a later call.
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						Using dtResults As New clsDtExchange
							daDb.Fill(dtResults)
							If dtResults.Rows.Count > 0 Then
								' Which of several matching rows is kept depends on the order the
								' server returns them in.
								drThis = dtResults.Rows(0)
							End If
						End Using ' dtResults As clsDtExchange
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataRow: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return drThis

	End Function ' GetDataRow

	''' <summary>
	'''   Populates a DataRow from the "Exchange" table matching the supplied ID.
	''' </summary>
	''' <param name="intID">The ID to with which to populate a WHERE clause.</param>
	''' <returns>
	'''   A populated DataRow from the "Exchange" table.
	'''	</returns>
	Friend Shared Overloads Function GetDataRow( _
	 ByVal intID As Integer) As clsDrExchange
		' Returns Nothing when no row has this ID.
		Dim drThis As clsDrExchange = Nothing ' DataRow
		Dim sbSelect As String							' SQL Query Statement

		Try
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange] WHERE [ID] = @ID"

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Integer argument, which matches
					' the comparison with [ID].
					cmDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlDataAdapter(cmDb)
						Using dtResults As New clsDtExchange
							daDb.Fill(dtResults)
							If dtResults.Rows.Count > 0 Then
								drThis = dtResults.Rows(0)
							End If
						End Using ' dtResults As clsDtExchange
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataRow: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return drThis

	End Function ' GetDataRow

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table sorted by
	'''   the supplied order-by parameters.
	''' </summary>
	''' <param name="strOrderBy">An order-by expression for the SQL query statement to generate.</param>
	''' <returns>
	'''   A populated and ordered <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String) As clsDtExchange
		' Returns every row of the table with no filter applied.
		Dim dtThis As clsDtExchange		 ' DataTable
		Dim sbSelect As String				 ' SQL Query String

		Try

			' strOrderBy goes into the statement as given, so it must be a valid T-SQL ORDER BY
			' list such as "[DateCreated] DESC, [ID]". An empty string leaves the statement ending
			' in "ORDER BY", and Fill fails with an error that is wrapped below.
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange] ORDER BY " & strOrderBy

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			"Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTableSort

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table.
	''' </summary>
	''' <returns>
	'''   A populated <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTable() As clsDtExchange
		' Returns every row of the table. An empty table comes back as a clsDtExchange with no
		' rows, not as Nothing.
		Dim dtThis As clsDtExchange ' DataTable
		Dim sbSelect As String				' SQL Query String

		Try

			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection


		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTable

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table matching
	'''   the supplied arguments.
	''' </summary>
	''' <param name="aspParams">The arguments with which a WHERE clause should be populated.</param>
	''' <returns>
	'''   A populated <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTable( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtExchange
		' Every parameter is matched with "=". When nothing matches, an empty table is returned,
		' not Nothing.
		Dim dtThis As clsDtExchange       ' DataTable
		Dim lstWhere As List(Of String)   ' Parameter List
		Dim sbSelect As String					  ' SQL Query String
		Dim spThis As SqlParameter				' Parameter

		Try

			lstWhere = New List(Of String)
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"
			For Each spThis In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				 spThis.ParameterName)
				' The text after '@' must name a column of Exchange, or Fill fails and the error
				' is wrapped below.
				lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next
			If lstWhere.Count > 0 Then sbSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					' These objects now belong to this command's parameter collection, so build
					' new ones for any further call.
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTable

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table matching the supplied ID.
	''' </summary>
	''' <param name="intID">The ID with which to populate a WHERE clause.</param>
	''' <returns>
	'''   A populated <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTable( _
	 ByVal intID As Integer) As clsDtExchange
		' Returns the rows with this ID, or an empty table when there are none.
		Dim dtThis As clsDtExchange		 ' DataTable
		Dim sbSelect As String				 ' SQL Query String

		Try

			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange] WHERE [ID] = @ID"

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			"Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTable

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table sorted by
	'''   the supplied order-by parameters matching the supplied ID.
	''' </summary>
	''' <param name="strOrderBy">An order-by expression for the SQL query statement to generate.</param>
	''' <param name="intID">The ID with which to populate a WHERE clause.</param>
	''' <returns>
	'''   A populated and ordered <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal intID As Integer) As clsDtExchange
		Dim dtThis As clsDtExchange		 ' DataTable
		Dim sbSelect As String				 ' SQL Query String

		Try

			' In T-SQL the WHERE clause must come before ORDER BY. strOrderBy is appended as given
			' and must be a valid ORDER BY list.
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			"Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTableSort

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table sorted by
	'''   the supplied order-by parameters.
	''' </summary>
	''' <remarks>
	'''   Assumes that all params with a <c>String</c> value type will be checked with a
	'''   <c>Like</c> statement instead of '<c>=</c>' in the generated <c>WHERE</c> clause.
	''' </remarks>
	''' <param name="strOrderBy">An order-by expression for the SQL query statement to generate.</param>
	''' <param name="aspParams">The arguments with which a WHERE clause should be populated.</param>
	''' <returns>
	'''   A populated and ordered <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtExchange
		' Combines the LIKE matching of GetDataTableLike with an ORDER BY supplied by the caller.
		Dim dtThis As clsDtExchange       ' DataTable
		Dim lstWhere As List(Of String)   ' Parameter List
		Dim sbSelect As String					  ' SQL Query String
		Dim spThis As SqlParameter				' Parameter

		Try

			lstWhere = New List(Of String)
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"
			For Each spThis In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				 spThis.ParameterName)
				' String values get LIKE, so the caller adds any wildcards. Other values, DBNull
				' included, get "=".
				If TypeOf spThis.Value Is String Then
					lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then sbSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
			' This is appended after the WHERE clause because T-SQL requires that order.
			' strOrderBy is not checked here.
			sbSelect += " ORDER BY " & strOrderBy

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					' The caller's parameter objects join this command's collection and cannot be
					' added to another command's collection afterwards.
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTableLikeSort

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table sorted by
	'''   the supplied order-by parameters matching the supplied parameters.
	''' </summary>
	''' <param name="strOrderBy">An order-by expression for the SQL query statement to generate.</param>
	''' <param name="aspParams">The arguments with which a WHERE clause should be populated.</param>
	''' <returns>
	'''   A populated and ordered <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtExchange
		' Exact-match counterpart of GetDataTableLikeSort: every parameter, strings included, uses
		' "=".
		Dim dtThis As clsDtExchange		 ' DataTable
		Dim lstWhere As List(Of String)	 ' Parameter List
		Dim sbSelect As String				 ' SQL Query String
		Dim spThis As SqlParameter			' Parameter

		Try

			lstWhere = New List(Of String)
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"
			For Each spThis In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				 spThis.ParameterName)
				lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next
			If lstWhere.Count > 0 Then sbSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
			' With no parameters the statement is the whole table, ordered by strOrderBy.
			sbSelect += " ORDER BY " & strOrderBy

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					' Each SqlParameter can sit in one collection only, so these instances cannot
					' be reused in another call.
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTableSort

	''' <summary>
	'''   Returns a list of all records from the "Exchange" table matching
	'''   the supplied arguments.
	''' </summary>
	''' <remarks>
	'''   Assumes that all params with a <c>String</c> value type will be checked with a
	'''   <c>Like</c> statement instead of '<c>=</c>' in the generated <c>WHERE</c> clause.
	''' </remarks>
	''' <param name="aspParams">The arguments with which a WHERE clause should be populated.</param>
	''' <returns>
	'''   A populated <c>clsDtExchange</c> object.
	''' </returns>
	Friend Shared Function GetDataTableLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtExchange
		' Same matching rule as GetDataRowLike, but every matching row is returned instead of only
		' the first.
		Dim dtThis As clsDtExchange       ' DataTable
		Dim lstWhere As List(Of String)   ' Parameter List
		Dim sbSelect As String					  ' SQL Query String
		Dim spThis As SqlParameter				' Parameter

		Try

			lstWhere = New List(Of String)
			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"
			For Each spThis In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				 spThis.ParameterName)
				' Only String values get LIKE, and any % or _ in the value act as wildcards.
				If TypeOf spThis.Value Is String Then
					lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE clause, and the whole table is returned.
			If lstWhere.Count > 0 Then sbSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						dtThis = New clsDtExchange
						daDb.Fill(dtThis)
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dtThis

	End Function ' GetDataTableLike

	''' <summary>
	'''   Populates a DataSet with records from the "Exchange" table.
	''' </summary>
	''' <returns>A populated DataSet.</returns>
	Friend Shared Function GetDataSet() As clsDsExchange
		' Returns every row of the table inside a clsDsExchange.
		Dim dsThis As clsDsExchange ' DataSet
		Dim sbSelect As String			' SQL Query String

		Try

			sbSelect = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], " & _
			 "[Comment] FROM [Exchange]"

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(sbSelect, cnDb)
					cmDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmDb)
						dsThis = New clsDsExchange
						' Fill puts the result into the DataSet table named "Exchange", creating
						' that table if the DataSet has none by that name.
						daDb.Fill(dsThis, "Exchange")
					End Using 'daDb As SqlDataAdapter
				End Using 'cmDb As SqlCommand
				cnDb.Close()
			End Using ' cnDb As SqlConnection

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table " & """" & _
			 "Exchange" & """: " & ex.Message, ex)
		Finally
		End Try

		Return dsThis

	End Function ' GetDataSet

End Class ' clsDbExchange
