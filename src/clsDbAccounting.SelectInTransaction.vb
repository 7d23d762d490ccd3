Partial Friend NotInheritable Class clsDbAccounting

#Region " Public Methods "

#Region " GetDataRow "
	' (2009.10.11) - Added GetDataRow from a SQL Filter
	''' <summary> Get a data row given a "WHERE" Filter. </summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="aspParams"> [in] The column(s) to use in the WHERE filter. </param>
	''' <remarks> This method is just like the GetDataRows except it will ignore all but the first row returned. </remarks>
	''' <returns> Returns a clsDrAccounting object </returns>
	Friend Overloads Shared Function GetDataRow( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter() _
		) As clsDrAccounting
		Dim drRecord As clsDrAccounting = Nothing
		Try
			Dim slFilters As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				' This runs before any SQL is built, so a bad name fails without a round trip to
				' the server.
				If Not spParam.ParameterName.StartsWith("@") Then _
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				' The parameter name doubles as the column name. "@StoreID" becomes "[StoreID] =
				' @StoreID", so each name must equal a column of [Accounting]. Trim strips every
				' leading and trailing '@'.
				slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] = " + spParam.ParameterName)
			Next spParam

			' With no parameters no WHERE is added and the whole table is read. This method then
			' returns whichever row the server sends first, since there is no ORDER BY. Several
			' parameters are joined with AND, so a row must match every one.
			If slFilters.Count > 0 Then strSelect += " WHERE " + Join(slFilters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' The timeout is in seconds. A longer query fails with a SqlException, which the
				' catch below wraps.
				scCommand.CommandTimeout = 15
				' The caller's parameter objects go straight into this command's collection. A
				' SqlParameter can belong to only one collection, so passing the same objects to a
				' second call throws; build new ones for each call.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapater As New SqlClient.SqlDataAdapter(scCommand)
					Using dtTable As New clsDtAccounting
						sdaAdapater.Fill(dtTable)
						' When no row matches, drRecord stays Nothing and callers must check for
						' it. The row still belongs to its table, so it stays reachable after the
						' Using block ends.
						If dtTable.Rows.Count > 0 Then drRecord = dtTable.Rows(0)
					End Using ' dtTable
				End Using ' sdaAdapater
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			' Rethrown unwrapped so callers see the abort itself rather than an
			' ApplicationException around it.
			Throw
		Catch exError As Exception
			' Every other failure, including the parameter-name check, surfaces as
			' ApplicationException. It carries the method name and keeps the original exception as
			' InnerException.
			Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try
		Return drRecord
	End Function ' GetDataRow
#End Region

#Region " GetDataRowLike "
	' (2009.10.11) - Added a Filter method for Searches (This searches all the string fields with a LIKE clause)
	''' <summary> Get a data row given a "WHERE" Filter. </summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="aspParams"> [in] The column(s) to use in the WHERE filter. </param>
	''' <remarks> This method is just like the GetDataRows except it will ignore all but the first row returned. </remarks>
	''' <returns> Returns a clsDrAccounting object </returns>
	Friend Overloads Shared Function GetDataRowLike( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter() _
		) As clsDrAccounting
		Dim drRecord As clsDrAccounting = Nothing
		Try
			Dim slFilters As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				' Only String values get LIKE, so the caller supplies the wildcards. "Sa%" matches
				' "Sales", and a value with no wildcard acts as an exact match. '_' also counts as
				' a wildcard, so "A_1" matches "AB1". Numbers, dates and DBNull use "=", and under
				' default ANSI_NULLS "= NULL" matches no row.
				If TypeOf spParam.Value Is String Then
					slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] LIKE " + spParam.ParameterName)
				Else
					slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] = " + spParam.ParameterName)
				End If
			Next spParam

			' Filters are joined with AND, and with no parameters the first row of the whole table
			' is returned, in no set order.
			If slFilters.Count > 0 Then strSelect += " WHERE " + Join(slFilters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapater As New SqlClient.SqlDataAdapter(scCommand)
					Using dtTable As New clsDtAccounting
						sdaAdapater.Fill(dtTable)
						' Nothing is returned when no row matches the filters.
						If dtTable.Rows.Count > 0 Then drRecord = dtTable.Rows(0)
					End Using ' dtTable
				End Using ' sdaAdapater
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' Non-thread-abort failures surface as ApplicationException with the original kept as
			' InnerException.
			Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try
		Return drRecord
	End Function ' GetDataRowLike
#End Region

#Region " GetDataRow(ints) "
	''' <summary> Get a recod given it's ID </summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="intID"> [in] The ID of the record to retrieve </param>
	''' <remarks> If more than one row is returned, only the first one is used. </remarks>
	''' <returns> Returns a ClsDrAccounting </returns>
	Friend Overloads Shared Function GetDataRow( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer _
		) As clsDrAccounting
		Dim drRecord As clsDrAccounting = Nothing
		Try
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting] WHERE [ID] = @ID"
			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' The ID is sent as a parameter and never spliced into the SQL text.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapater As New SqlClient.SqlDataAdapter(scCommand)
					Using dtTable As New clsDtAccounting
						sdaAdapater.Fill(dtTable)
						' Nothing is returned when no row has this ID.
						If dtTable.Rows.Count > 0 Then drRecord = dtTable.Rows(0)
					End Using
				End Using
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try
		Return drRecord
	End Function ' GetDataRow(ints)
#End Region

#Region " GetDataTable "
	''' <summary> Bulk load from the TABLE </summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <returns> Returns a clsDtAccounting containing the records </returns>
	Friend Overloads Shared Function GetDataTable( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' The table is created fresh on each call, so results never mix with an
					' earlier load.
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTable
#End Region

#Region " GetDataTableSort "
	''' <summary> Bulk load from the TABLE </summary>
	''' <param name="strOrderBy"> [in] The column(s) to sort by.  ex: "Column1, Column2" </param>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <returns> Returns a clsDtAccounting containing the records </returns>
	Friend Overloads Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			' No WHERE here, so every row comes back, sorted by the checked column list.
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting] ORDER BY " + SafeOrderBy(strOrderBy)

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTableSort
#End Region

	' (2009.10.11) - Added a GetDataTable from a SQL Filter
#Region " GetDataTable(SQL) "
	''' <summary> Bulk load from the TABLE using an SQL WHERE clause</summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="aspParams"> [in] The column(s) to use in the WHERE filter. </param>
	''' <returns> Returns a clsDtAccounting that passed the filters. </returns>
	Friend Overloads Shared Function GetDataTable( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter() _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			Dim slFilters As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				' Matching here is always exact, even for strings. A value of "Sa%" looks for that
				' literal text; the Like methods handle patterns.
				slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] = " + spParam.ParameterName)
			Next spParam

			' With no parameters this returns the whole table, unsorted.
			If slFilters.Count > 0 Then strSelect += " WHERE " + Join(slFilters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTable(SQL)
#End Region

#Region " GetDataTableSort(SQL) "
	''' <summary> Bulk load from the TABLE using an SQL WHERE clause</summary>
	''' <param name="strOrderBy"> [in] The column(s) to sort by.  ex: "Column1, Column2" </param>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="aspParams"> [in] The column(s) to use in the WHERE filter. </param>
	''' <returns> Returns a clsDtAccounting that passed the filters. </returns>
	Friend Overloads Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter() _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			Dim slFilters As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				' Matching here is always exact, even for strings; "%" in a value is not a
				' wildcard.
				slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] = " + spParam.ParameterName)
			Next spParam

			If slFilters.Count > 0 Then strSelect += " WHERE " + Join(slFilters.ToArray, " AND ")
			' ORDER BY has to follow the WHERE clause, so it is appended only after the filters.
			strSelect += " ORDER BY " + SafeOrderBy(strOrderBy)

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTableSort
#End Region

#Region " GetDataTableLike(SQL) "
	' (2009.10.11) - Added a Filter method for Searches (This searches all the string fields with a LIKE clause)
	''' <summary> Bulk load from the TABLE using an SQL WHERE clause</summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="aspParams"> [in] The column(s) to use in the WHERE filter. </param>
	''' <returns> Returns a clsDtAccounting that passed the filters. </returns>
	Friend Overloads Shared Function GetDataTableLike( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter() _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			Dim slFilters As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				' Strings become LIKE patterns whose wildcards come from the caller; everything
				' else compares with "=".
				If TypeOf spParam.Value Is String Then
					slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] LIKE " + spParam.ParameterName)
				Else
					slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] = " + spParam.ParameterName)
				End If
			Next spParam

			If slFilters.Count > 0 Then strSelect += " WHERE " + Join(slFilters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTableLike
#End Region

#Region " GetDataTableLikeSort(SQL) "
	''' <summary> Bulk load from the TABLE using an SQL WHERE clause</summary>
	''' <param name="strOrderBy"> [in] The column(s) to sort by.  ex: "Column1, Column2" </param>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="aspParams"> [in] The column(s) to use in the WHERE filter. </param>
	''' <returns> Returns a clsDtAccounting that passed the filters. </returns>
	Friend Overloads Shared Function GetDataTableLikeSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter() _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			Dim slFilters As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				' Strings become LIKE patterns and everything else uses "=", as in
				' GetDataTableLike.
				If TypeOf spParam.Value Is String Then
					slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] LIKE " + spParam.ParameterName)
				Else
					slFilters.Add("[" + spParam.ParameterName.Trim(New Char() {"@"}) + "] = " + spParam.ParameterName)
				End If
			Next spParam

			If slFilters.Count > 0 Then strSelect += " WHERE " + Join(slFilters.ToArray, " AND ")
			' ORDER BY has to follow the WHERE clause, so it is appended only after the filters.
			' An empty or rejected sort string fails the whole call, even when the filters are
			' valid.
			strSelect += " ORDER BY " + SafeOrderBy(strOrderBy)

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTableLikeSort
#End Region

#Region " GetDataTable(ints) "
	''' <summary> Load the Accounting records with the given ID </summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="intID"> [in] The ID of the record </param>
	Friend Overloads Shared Function GetDataTable( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting] WHERE [ID] = @ID"

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' Failures surface as ApplicationException; an empty result is an empty table, not an
			' error.
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTable(ints)
#End Region

#Region " GetDataTableSort(ints) "
	''' <summary> Load the Accounting records with the given ID </summary>
	''' <param name="strOrderBy"> [in] The column(s) to sort by.  ex: "Column1, Column2" </param>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <param name="intID"> [in] The ID of the record </param>
	Friend Overloads Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer _
		) As clsDtAccounting
		Dim dtData As clsDtAccounting
		Try
			' The ID goes in as a parameter; only the sort text is spliced into the SQL, and only
			' after SafeOrderBy accepts it.
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting] WHERE [ID] = @ID ORDER BY " + SafeOrderBy(strOrderBy)

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtAccounting
					sdaAdapter.Fill(dtData)
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dtData
	End Function ' GetDataTableSort(ints)
#End Region

#Region " GetDataSet "
	''' <summary> Bulk load from the TABLE into a DataSet </summary>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <returns> Returns a DataSet containing the records </returns>
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction _
		) As clsDsAccounting
		Dim dsData As clsDsAccounting

		Try
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dsData = New clsDsAccounting
					' Rows land in the data set's table named "Accounting". If the set held no
					' table by that name, Fill would add a new one and leave any differently named
					' table empty.
					sdaAdapter.Fill(dsData, "Accounting")
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dsData
	End Function ' GetDataSet
#End Region

#Region " GetDataSetSort "
	''' <summary> Bulk load from the TABLE into a DataSet </summary>
	''' <param name="strOrderBy"> [in] The column(s) to sort by.  ex: "Column1, Column2" </param>
	''' <param name="scConnection"> [in] The connection that should be used when SELECTing the rows </param>
	''' <param name="stTransaction"> [in] The transaction that should be used when SELECTing the rows </param>
	''' <returns> Returns a DataSet containing the records </returns>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction _
		) As clsDsAccounting
		Dim dsData As clsDsAccounting

		Try
			Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting] ORDER BY " + SafeOrderBy(strOrderBy)

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dsData = New clsDsAccounting
					' The table name must match the data set's table, as in GetDataSet.
					sdaAdapter.Fill(dsData, "Accounting")
				End Using ' sdaAdapter
			End Using ' scCommand

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data from table ""Accounting"": " + exError.Message, exError)
		End Try

		Return dsData
	End Function ' GetDataSetSort
#End Region

#End Region

#Region " Private Methods "
	''' <summary> Only lets plain column lists (with optional ASC / DESC) through to an ORDER BY clause </summary>
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		' Each sort item is a bracketed name or a run of word characters, optionally dotted into
		' parts and followed by ASC or DESC. "[Store ID] DESC, Accounting.ID" passes. An empty
		' string fails, and so does a semicolon, quote or dash outside brackets.
		Const strColumn As String = "(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?"
		' The ^ and $ anchors make the whole string match, not just a prefix. IgnoreCase lets
		' "asc" and "desc" through. Nothing and non-matching text both throw ArgumentException;
		' every caller runs this inside its Try, so it reaches them wrapped in
		' ApplicationException.
		If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*" + strColumn + "(\s*,\s*" + strColumn + ")*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			Throw New ArgumentException("Invalid ORDER BY clause: " + strOrderBy)
		End If
		' The text is returned unchanged, so brackets and spacing reach the SQL exactly as given.
		Return strOrderBy
	End Function ' SafeOrderBy
#End Region

End Class ' clsDbAccounting
