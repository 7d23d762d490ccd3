Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbPurchaseOrderEntryDetail

#Region "Methods"

#Region "Table data retrieval"

#Region "DataSet support"

	''' <summary>
	''' Gets the contents of this table in dataset form.
	''' </summary>
	''' <param name="strOrderBy">Sort order to fill in.</param>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="intID">ID of the PurchaseOrderEntryDetail record to retrieve.</param>
	''' <returns>The matching PurchaseOrderEntryDetail records in dataset form.</returns>
	''' <remarks>Forces a given sort order.</remarks>
	Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPurchaseOrderEntryDetail
		' Any failure here, including a bad sort string, is rethrown as an ApplicationException
		' with the original as InnerException. A ThreadAbortException is rethrown unchanged so
		' that aborts are not wrapped.
		Try
			' Get the results into a dataset

			Const STR_Sql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]" & _
				" WHERE [ID] = @ID" & _
				" ORDER BY "
			' strOrderBy is appended verbatim after " ORDER BY ", so it must be a valid sort list
			' such as "[Date] DESC, [ID]". An empty string leaves the statement ending in ORDER
			' BY, which SQL Server rejects.
			Using cmCommand As New SqlCommand(STR_Sql & strOrderBy, scConnection)
				' The timeout is 15 seconds, half the SqlCommand default of 30, so a blocked query
				' fails sooner.
				cmCommand.CommandTimeout = 15

				' AddWithValue infers an int parameter from the Integer argument, matching a
				' comparison against an integer ID column.
				cmCommand.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Dim dsDataSet As New clsDsPurchaseOrderEntryDetail

					' The name passed here must match the table name in the typed dataset. If it
					' does not, Fill adds a separate untyped table and the typed one stays empty.
					daAdapter.Fill(dsDataSet, "PurchaseOrderEntryDetail")
					Return dsDataSet
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
              "clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
              & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Gets the contents of this table in dataset form.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="intID">ID of the PurchaseOrderEntryDetail record to retrieve.</param>
	''' <returns>The matching PurchaseOrderEntryDetail records in dataset form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPurchaseOrderEntryDetail
		' Same query as GetDataSetSort without ORDER BY, so the row order is whatever SQL Server
		' returns.
		Try
			' Get the results into a dataset

			Const STR_Sql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]" & _
				" WHERE [ID] = @ID"
			Using cmCommand As New SqlCommand(STR_Sql, scConnection)
				cmCommand.CommandTimeout = 15

				cmCommand.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Dim dsDataSet As New clsDsPurchaseOrderEntryDetail

					daAdapter.Fill(dsDataSet, "PurchaseOrderEntryDetail")
					Return dsDataSet
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
              "clsDbPurchaseOrderEntryDetail.GetRecord: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
              & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Gets the contents of this table in dataset form.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="aspParams">Array of SqlParameters to append to the WHERE clause.</param>
	''' <returns>The matching PurchaseOrderEntryDetail records in dataset form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntryDetail
		' With no parameters the WHERE clause is omitted and every row in the table is returned.
		Try
			' Get the results into a dataset
			Dim lstrClauses As New List(Of String)

			Dim strSql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]"

			For Each spParam As SqlParameter In aspParams
				' This exception is raised inside the Try, so the caller receives it wrapped in a
				' second ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Each parameter name doubles as the column name, so it must match a real column.
				' For example, "@Status" becomes "[Status] = @Status". Trim strips '@' from both
				' ends of the name.
				lstrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' All clauses are joined with AND, so a row must match every parameter. For example,
			' @StoreID and @Status give "WHERE [StoreID] = @StoreID AND [Status] = @Status".
			If lstrClauses.Count > 0 Then strSql &= " WHERE " & Join(lstrClauses.ToArray, " AND ")

			Using cmCommand As New SqlCommand(strSql, scConnection)
				cmCommand.CommandTimeout = 15

				' The caller's SqlParameter objects are attached to this command. A SqlParameter
				' can belong to only one SqlParameterCollection, so pass fresh objects to each
				' call.
				cmCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Dim dsDataSet As New clsDsPurchaseOrderEntryDetail

					daAdapter.Fill(dsDataSet, "PurchaseOrderEntryDetail")
					Return dsDataSet
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
				  "clsDbPurchaseOrderEntryDetail.GetRecord: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
				  & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Gets the contents of this table in dataset form.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="aspParams">Array of SqlParameters to append to the WHERE clause.</param>
	''' <returns>The matching PurchaseOrderEntryDetail records in dataset form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntryDetail
		' With no parameters the WHERE clause is omitted and every row is returned.
		Try
			' Get the results into a dataset
			Dim lstrClauses As New List(Of String)

			Dim strSql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only String values are matched with LIKE, so the caller supplies any %
				' wildcards. A value without % matches as a pattern, in which '_' and '[' still
				' act as wildcards.
				If TypeOf spParam.Value Is String Then
					lstrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values, including DBNull.Value, use "=". Under SQL Server's
					' default ANSI_NULLS setting, "= NULL" matches no row.
					lstrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' For example, @SerialNumber1 = "AB%" and @Status = 2 give "WHERE [SerialNumber1] LIKE
			' @SerialNumber1 AND [Status] = @Status".
			If lstrClauses.Count > 0 Then strSql &= " WHERE " & Join(lstrClauses.ToArray, " AND ")

			Using cmCommand As New SqlCommand(strSql, scConnection)
				cmCommand.CommandTimeout = 15

				' The parameters become attached to this command, so each call needs new
				' SqlParameter objects.
				cmCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Dim dsDataSet As New clsDsPurchaseOrderEntryDetail

					daAdapter.Fill(dsDataSet, "PurchaseOrderEntryDetail")
					Return dsDataSet
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
				  "clsDbPurchaseOrderEntryDetail.GetRecord: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
				  & exError.Message, exError)
		End Try
	End Function

#End Region

#Region "DataRow support"

	''' <summary>
	''' Gets a single row as a datarow.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="stTransaction">Active Database Transaction to run sql on. May be null.</param>
	''' <returns>The first PurchaseOrderEntryDetail record in datarow form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) _
	 As clsDrPurchaseOrderEntryDetail
		' Stays Nothing when the query returns no rows, and that is what the caller receives.
		Dim drDataRow As clsDrPurchaseOrderEntryDetail = Nothing

		Try
			' Get the result
			Const STR_Sql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]"
			' stTransaction may be Nothing. If the connection has a pending transaction,
			' SqlCommand requires the same transaction here or the command fails with
			' InvalidOperationException.
			Using cmCommand As New SqlCommand(STR_Sql, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Using dtTable As New clsDtPurchaseOrderEntryDetail
						daAdapter.Fill(dtTable)
						' With no WHERE and no ORDER BY, which row comes first is up to SQL
						' Server. Only that row is returned.
						If dtTable.Rows.Count > 0 Then drDataRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
					End Using
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
			 "clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
			 & exError.Message, exError)
		End Try

		Return drDataRow
	End Function

	''' <summary>
	''' Gets a single row as a datarow.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="aspParams">Array of SqlParameters to append to the WHERE clause.</param>
	''' <param name="stTransaction">Active Database Transaction to run sql on. May be null.</param>
	''' <returns>The first matching PurchaseOrderEntryDetail record in datarow form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetDataRow( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDrPurchaseOrderEntryDetail
		' Stays Nothing when no row matches.
		Dim drDataRow As clsDrPurchaseOrderEntryDetail = Nothing

		Try
			' Get the result
			Dim lstrClauses As New List(Of String)

			Dim strSql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]"

			' The rules are the same as in GetRecord: a leading '@' is required, and the name
			' without '@' is the column.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstrClauses.Count > 0 Then strSql &= " WHERE " & Join(lstrClauses.ToArray, " AND ")

			Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15

				cmCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Using dtTable As New clsDtPurchaseOrderEntryDetail
						daAdapter.Fill(dtTable)
						' If several rows match, only the first is returned, in server order since
						' there is no ORDER BY.
						If dtTable.Rows.Count > 0 Then drDataRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
					End Using
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
			 "clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
			 & exError.Message, exError)
		End Try

		Return drDataRow
	End Function

	''' <summary>
	''' Gets a single row as a datarow.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="aspParams">Array of SqlParameters to append to the WHERE clause.</param>
	''' <param name="stTransaction">Active Database Transaction to run sql on. May be null.</param>
	''' <returns>The first matching PurchaseOrderEntryDetail record in datarow form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetDataRowLike( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDrPurchaseOrderEntryDetail
		' Stays Nothing when no row matches.
		Dim drDataRow As clsDrPurchaseOrderEntryDetail = Nothing

		Try
			' Get the result
			Dim lstrClauses As New List(Of String)

			Dim strSql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Strings use LIKE and need caller-supplied wildcards. Other values, DBNull
				' included, use "=".
				If TypeOf spParam.Value Is String Then
					lstrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstrClauses.Count > 0 Then strSql &= " WHERE " & Join(lstrClauses.ToArray, " AND ")

			Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15

				cmCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Using dtTable As New clsDtPurchaseOrderEntryDetail
						daAdapter.Fill(dtTable)
						' Only the first match is returned, and its order is not fixed by the
						' query.
						If dtTable.Rows.Count > 0 Then drDataRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
					End Using
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
			 "clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
			 & exError.Message, exError)
		End Try

		Return drDataRow
	End Function

	''' <summary>
	''' Gets a single row as a datarow.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="stTransaction">Active Database Transaction to run sql on. May be null.</param>
	''' <param name="intID">ID of the PurchaseOrderEntryDetail record to retrieve.</param>
	''' <returns>The first matching PurchaseOrderEntryDetail record in datarow form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDrPurchaseOrderEntryDetail
		' Stays Nothing when no record has this ID.
		Dim drDataRow As clsDrPurchaseOrderEntryDetail = Nothing

		Try
			' Get the result
			Const STR_Sql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]" & _
				" WHERE [ID] = @ID"
			' The transaction must be the connection's pending one, if any. Nothing is allowed
			' when there is none.
			Using cmCommand As New SqlCommand(STR_Sql, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15

				cmCommand.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Using dtTable As New clsDtPurchaseOrderEntryDetail
						daAdapter.Fill(dtTable)
						' If more than one row has this ID, only the first returned is kept.
						If dtTable.Rows.Count > 0 Then drDataRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
					End Using
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
			 "clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
			 & exError.Message, exError)
		End Try

		Return drDataRow
	End Function

#End Region

#Region "DataTable support"

	''' <summary>
	''' Gets the contents of this table in datatable form.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="stTransaction">Active Database Transaction to run sql on. May be null.</param>
	''' <returns>The PurchaseOrderEntryDetail records in datatable form.</returns>
	''' <remarks>Uses the default sort order.</remarks>
	Friend Shared Function GetDataTable _
	 (ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDtPurchaseOrderEntryDetail
		' Get the result
		Try
			' Returns every row of the table with no filter or sort.
			Const STR_Sql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]"
			' stTransaction may be Nothing, but it must be supplied when the connection has a
			' pending transaction.
			Using cmCommand As New SqlCommand(STR_Sql, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Dim dtDataTable As New clsDtPurchaseOrderEntryDetail

					daAdapter.Fill(dtDataTable)

					Return dtDataTable
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
			  "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
			  & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Gets the contents of this table in datatable form.
	''' </summary>
	''' <param name="strOrderBy">Sort order to fill in.</param>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="stTransaction">Active Database Transaction to run sql on. May be null.</param>
	''' <returns>The PurchaseOrderEntryDetail records in datatable form.</returns>
	''' <remarks>Forces a given sort order.</remarks>
	Friend Shared Overloads Function GetDataTableSort _
	 (ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDtPurchaseOrderEntryDetail
		' Get the result
		Try
			' strOrderBy is appended verbatim after " ORDER BY ". An empty value leaves invalid
			' SQL, which is reported as an ApplicationException.
			Const STR_Sql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]" & _
				" ORDER BY "
			' The sort string is part of the command text, not a parameter, so it must be valid
			' T-SQL column syntax.
			Using cmCommand As New SqlCommand(STR_Sql & strOrderBy, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Dim dtDataTable As New clsDtPurchaseOrderEntryDetail

					daAdapter.Fill(dtDataTable)

					Return dtDataTable
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
			  "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
			  & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Gets the contents of this table in datatable form.
	''' </summary>
	''' <param name="scConnection">Opened SqlConnection to use.</param>
	''' <param name="stTransaction">Active Database Transaction to run sql on. May be null.</param>
	''' <param name="aspParams">Array of SqlParameters to append to the WHERE clause.</param>
	''' <returns>The matching PurchaseOrderEntryDetail records in datatable form.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntryDetail
		' Get the result
		Try
			' With no parameters the WHERE clause is left off and the whole table is returned.
			Dim lstrClauses As New List(Of String)

			Dim strSql As String = "SELECT" & _
				" [ID]," & _
				" [StoreID]," & _
				" [PurchaseOrderEntryID]," & _
				" [Date]," & _
				" [Status]," & _
				" [SerialID]," & _
				" [SerialNumber1]," & _
				" [SerialNumber2]," & _
				" [SerialNumber3]," & _
				" [DBTimeStamp]," & _
				" [InventoryOfflineID]" & _
				" FROM [PurchaseOrderEntryDetail]"

			For Each spParam As SqlParameter In aspParams
				' Raised inside the Try, so this reaches the caller wrapped in another
				' ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The name without '@' is used as the column, e.g. "@PurchaseOrderEntryID" becomes
				' "[PurchaseOrderEntryID] = @PurchaseOrderEntryID".
				lstrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstrClauses.Count > 0 Then strSql &= " WHERE " & Join(lstrClauses.ToArray, " AND ")

			Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15

				' The parameters stay attached to this command, so they cannot be added to another
				' command later.
				cmCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmCommand)
					Dim dtDataTable As New clsDtPurchaseOrderEntryDetail

					daAdapter.Fill(dtDataTable)

					Return dtDataTable
				End Using
			End Using

		Catch exError As ThreadAbortException
			' Ignore this
			Throw

		Catch exError As Exception
			' Throw an error
			Throw New ApplicationException( _
			  "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " _
			  & exError.Message, exError)
		End Try
	End Function

#End Region

#End Region

#End Region

End Class
