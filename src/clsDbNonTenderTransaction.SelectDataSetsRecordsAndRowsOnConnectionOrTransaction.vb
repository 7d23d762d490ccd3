Option Explicit On
Option Strict On
Imports System.Data.SqlTypes
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNonTenderTransaction

#Region " GET METHODS "
	''' <summary>
	''' Populates a strongly typed DataSet with data from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <param name="aspParams">
	''' An array of SqlParameters to use as filter criteria on the record(s) returned.
	''' </param>
	''' <returns>A Strongly typed DataSet.</returns>
	Friend Shared Function GetDataSet( _
	ByVal scConnection As SqlClient.SqlConnection, _
	ByVal ParamArray aspParams As SqlClient.SqlParameter() _
	) As clsDsNonTenderTransaction
		' The supplied SqlParameter objects are added to this command's collection, so the same
		' instances cannot then be added to another command. Any failure inside this Try,
		' including the '@' check below, reaches the caller as an ApplicationException with the
		' original as InnerException.
		Try
			' create a collection to hold the query conditions, if any
			Dim arContent As New List(Of String)

			' build the initial select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' for each param supplied, build the select statement further to 
			' include the specified condition.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The column name is taken from the parameter name, so each name must be '@'
				' followed by a real column of the table, e.g. "@StoreID" filters on [StoreID].
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends, so "@BatchNumber" gives "[BatchNumber] =
				' @BatchNumber". The value stays in the parameter and is never placed in the SQL
				' text.
				arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' add the optoinal where clause
			If arContent.Count > 0 Then
				' Conditions are joined with AND, so every one must hold, e.g. "WHERE [StoreID] =
				' @StoreID AND [CashierID] = @CashierID". With no parameters there is no WHERE and
				' the whole table is returned.
				strSelect += " WHERE " & Join(arContent.ToArray, " AND ")
			End If

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied parameters (if any)
				scmdToExecute.Parameters.AddRange(aspParams)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetDataSet = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetDataSet, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so it is not wrapped in an ApplicationException
			' like other errors.
			Throw
		Catch exError As Exception
			' The table name and the original message are kept in the text, and the original
			' exception is kept as InnerException.
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataSet
	''' <summary>
	''' Populates a strongly typed DataSet with data from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <param name="aspParams">
	''' An array of SqlParameters to use as filter criteria on the record(s) returned.
	''' </param>
	''' <param name="strOrderBy">
	''' A comma delimited list of columns specifying the sort order.
	''' </param>
	''' <returns>A Strongly typed DataSet.</returns>
	Friend Shared Function GetDataSetSort( _
	ByVal strOrderBy As String, _
	ByVal scConnection As SqlClient.SqlConnection, _
	ByVal ParamArray aspParams As SqlClient.SqlParameter() _
	) As clsDsNonTenderTransaction
		' Same filtering as GetDataSet, with strOrderBy checked and added after the WHERE clause.
		Try
			' create a collection to hold the query conditions, if any
			Dim arContent As New List(Of String)

			' build the initial select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' for each param supplied, build the select statement further to 
			' include the specified condition.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' add the optoinal where clause
			If arContent.Count > 0 Then
				strSelect += " WHERE " & Join(arContent.ToArray, " AND ")
			End If

			' add the order by clause
			CheckOrderBy(strOrderBy)
			' strOrderBy goes into the SQL as raw text, so it must first pass CheckOrderBy, e.g.
			' "[Time] DESC, [ID]". ORDER BY must follow WHERE, so this step has to come after the
			' conditions are added.
			strSelect += " ORDER BY " & strOrderBy

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied parameters (if any)
				scmdToExecute.Parameters.AddRange(aspParams)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetDataSetSort = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetDataSetSort, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataSetSort
	''' <summary>
	''' Populates a strongly typed DataSet with data from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <param name="aspParams">
	''' An array of SqlParameters to use as filter criteria on the record(s) returned.
	''' </param>
	''' <returns>A Strongly typed DataSet.</returns>
	''' <rem>
	''' Values supplied for String type parameters are matched using the LIKE operator.
	''' </rem>
	Friend Shared Function GetDataSetLike( _
	ByVal scConnection As SqlClient.SqlConnection, _
	ByVal ParamArray aspParams As SqlClient.SqlParameter() _
	) As clsDsNonTenderTransaction
		' Same as GetDataSet, except that String values are matched with LIKE.
		Try
			' create a collection to hold the query conditions, if any
			Dim arContent As New List(Of String)

			' build the initial select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' for each param supplied, build the select statement further to 
			' include the specified condition.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' LIKE is chosen by the runtime type of Value, not by the parameter's SqlDbType.
				' Wildcards must be inside the value, e.g. "ABC%" matches values starting with
				' ABC. A string with no wildcard matches as an exact value. Values that are not
				' strings, and values of Nothing or DBNull, use "=".
				If TypeOf spParam.Value Is String Then
					arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' add the optoinal where clause
			If arContent.Count > 0 Then
				strSelect += " WHERE " & Join(arContent.ToArray, " AND ")
			End If

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied parameters (if any)
				scmdToExecute.Parameters.AddRange(aspParams)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetDataSetLike = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetDataSetLike, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataSetLike
	''' <summary>
	''' Populates a strongly typed DataSet with data from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <param name="aspParams">
	''' An array of SqlParameters to use as filter criteria on the record(s) returned.
	''' </param>
	''' <param name="strOrderBy">
	''' A comma delimited list of columns specifying the sort order.
	''' </param>
	''' <returns>A Strongly typed DataSet.</returns>
	''' <rem>
	''' Values supplied for String type parameters are matched using the LIKE operator.
	''' </rem>
	Friend Shared Function GetDataSetLikeSort( _
	ByVal strOrderBy As String, _
	ByVal scConnection As SqlClient.SqlConnection, _
	ByVal ParamArray aspParams As SqlClient.SqlParameter() _
	) As clsDsNonTenderTransaction
		' Combines GetDataSetLike's filtering with GetDataSetSort's checked ORDER BY.
		Try
			' create a collection to hold the query conditions, if any
			Dim arContent As New List(Of String)

			' build the initial select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' for each param supplied, build the select statement further to 
			' include the specified condition.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' add the optoinal where clause
			If arContent.Count > 0 Then
				strSelect += " WHERE " & Join(arContent.ToArray, " AND ")
			End If

			' add the order by clause
			CheckOrderBy(strOrderBy)
			' The check runs before the text is added, so a list that fails it stops the query
			' before anything is sent to the server.
			strSelect += " ORDER BY " & strOrderBy

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied parameters (if any)
				scmdToExecute.Parameters.AddRange(aspParams)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetDataSetLikeSort = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetDataSetLikeSort, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataSetLikeSort
	''' <summary>
	''' Populates a strongly typed DataSet with a single row from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <remarks>
	''' Contains a parameter for every key column in the table's primary key.
	''' </remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsNonTenderTransaction
		' Filters on the primary key, so the set holds one row or, if no row has this ID, an empty
		' table.
		Try
			' build the select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE " & _
			 "[ID] = @ID"

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied Primary Key parameters.
				scmdToExecute.Parameters.AddWithValue("@ID", intID)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetDataSet = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetDataSet, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataSet
	''' <summary>
	''' Populates a strongly typed DataSet with a single row from the NonTenderTransaction table.
	''' </summary>
	''' <remarks>
	''' Contains a parameter for every key column in the table's primary key.
	''' </remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	  ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsNonTenderTransaction
		' The order is checked before the statement text is built. The WHERE on the key still
		' limits the result to at most one row.
		Try
			' build the select statement
			CheckOrderBy(strOrderBy)
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE " & _
			 "[ID] = @ID ORDER BY " & strOrderBy

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied Primary Key parameters.
				scmdToExecute.Parameters.AddWithValue("@ID", intID)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetDataSetSort = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetDataSetSort, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataSetSort
	''' <summary>
	''' Populates a strongly typed DataSet with a single row from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <remarks>
	''' Contains a parameter for every key column in the table's primary key.
	''' </remarks>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsNonTenderTransaction
		' Runs the same query as GetDataSet(scConnection, intID): one row for this ID, or an empty
		' table.
		Try
			' build the select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE " & _
			 "[ID] = @ID"

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied Primary Key parameters.
				scmdToExecute.Parameters.AddWithValue("@ID", intID)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetRecord = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetRecord, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetRecord: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetRecord
	''' <summary>
	''' Populates a strongly typed DataSet with a single row from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <param name="aspParams">
	''' An array of SqlParameters to use as filter criteria.
	''' </param>
	''' <remarks>
	''' Contains a parameter for every key column in the table's primary key.
	''' </remarks>
	Friend Shared Function GetRecord( _
	ByVal scConnection As SqlClient.SqlConnection, _
	ByVal ParamArray aspParams As SqlClient.SqlParameter() _
	) As clsDsNonTenderTransaction
		' The result holds every row that matches all conditions. It is a single row only when the
		' parameters cover the primary key.
		Try
			' create a collection to hold the query conditions, if any
			Dim arContent As New List(Of String)

			' build the initial select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' for each param supplied, build the select statement further to 
			' include the specified condition.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' add the optoinal where clause
			If arContent.Count > 0 Then
				strSelect += " WHERE " & Join(arContent.ToArray, " AND ")
			End If

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied parameters (if any)
				scmdToExecute.Parameters.AddRange(aspParams)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetRecord = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetRecord, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetRecord: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetRecord
	''' <summary>
	''' Populates a strongly typed DataSet with a single row from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">
	''' A SqlConnection object specifying the connection to use when accessing the database.
	''' </param>
	''' <param name="aspParams">
	''' An array of SqlParameters to use as filter criteria.
	''' </param>
	''' <remarks>
	''' Values supplied for String type parameters are matched using the LIKE operator.
	''' </remarks>
	Friend Shared Function GetRecordLike( _
	ByVal scConnection As SqlClient.SqlConnection, _
	ByVal ParamArray aspParams As SqlClient.SqlParameter() _
	) As clsDsNonTenderTransaction
		' Same filtering as GetDataSetLike. String values use LIKE, so a pattern can match many
		' rows.
		Try
			' create a collection to hold the query conditions, if any
			Dim arContent As New List(Of String)

			' build the initial select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' for each param supplied, build the select statement further to 
			' include the specified condition.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' add the optoinal where clause
			If arContent.Count > 0 Then
				strSelect += " WHERE " & Join(arContent.ToArray, " AND ")
			End If

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied parameters (if any)
				scmdToExecute.Parameters.AddRange(aspParams)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data set
					GetRecordLike = New clsDsNonTenderTransaction
					' fill it with records from the database
					sdaDataAdapter.Fill(GetRecordLike, "NonTenderTransaction")
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetRecord: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetRecordLike
	''' <summary>
	''' Reads the table with no WHERE or ORDER BY and returns its first row, so which row comes back
	''' depends on the server. It returns Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction _
	) As clsDrNonTenderTransaction
		' Stays Nothing when the query returns no rows.
		GetDataRow = Nothing

		' stTransaction is given to the command because a command on a connection with an open
		' local transaction must be enlisted in it.
		Try
			' build the select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data table
					Using dtData As New clsDtNonTenderTransaction
						' fill it with records from the database
						sdaDataAdapter.Fill(dtData)
						' The row is cast, not copied, so it stays a row of dtData. The cast works
						' because the typed table creates clsDrNonTenderTransaction rows.
						If dtData.Rows.Count > 0 Then
							' copy the record into a strongly typed data row that is returned by the function.
							GetDataRow = DirectCast(dtData.Rows(0), clsDbNonTenderTransaction.clsDrNonTenderTransaction)
						End If
					End Using
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataRow: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataRow
	''' <summary>
	''' Returns the first row matching all conditions, or Nothing if none match. Conditions use "="
	''' only, and there is no ORDER BY, so with several matches the server decides which row comes
	''' first.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter() _
	) As clsDrNonTenderTransaction
		' Stays Nothing when no row matches the conditions.
		GetDataRow = Nothing

		' Runs inside stTransaction, so rows written by that transaction but not yet committed are
		' visible to this read.
		Try
			' create a collection to hold the query conditions, if any
			Dim arContent As New List(Of String)

			' build the initial select statement
			Dim strSelect As String = _
			 "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " & _
			 "[Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"

			' for each param supplied, build the select statement further to 
			' include the specified condition.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				arContent.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' add the optoinal where clause
			If arContent.Count > 0 Then
				strSelect += " WHERE " & Join(arContent.ToArray, " AND ")
			End If

			' create command object
			Using scmdToExecute As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)

				' assign timeout value
				scmdToExecute.CommandTimeout = 15

				' assign the supplied parameters (if any)
				scmdToExecute.Parameters.AddRange(aspParams)

				' execute
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdToExecute)

					' create a strongly typed data table
					Using dtData As New clsDtNonTenderTransaction
						' fill it with records from the database
						sdaDataAdapter.Fill(dtData)
						' Only the first row is returned, and any further matching rows are
						' ignored.
						If dtData.Rows.Count > 0 Then
							' copy the record into a strongly typed data row that is returned by the function.
							GetDataRow = DirectCast(dtData.Rows(0), clsDbNonTenderTransaction.clsDrNonTenderTransaction)
						End If
					End Using
				End Using
			End Using

		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbNonTenderTransaction.GetDataRow: Error retrieving data from table ""NonTenderTransaction"": " & exError.Message, exError)
		End Try
	End Function	' GetDataRow
	''' <summary>
	''' Ensures an ORDER BY list holds only column names, commas and sort keywords.
	''' </summary>
#If False Then
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
		' Allows only a comma separated list of column names, each optionally bracketed or dotted
		' and optionally followed by ASC or DESC. So "[Time] DESC, [ID]" passes, but quotes,
		' semicolons, dashes, parentheses and extra words are rejected. An empty string passes,
		' and Nothing is not checked at all.
		Dim strItem As String = "(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?"
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(" & strItem & "(\s*,\s*" & strItem & ")*)?\s*$", RegexOptions.IgnoreCase) Then
			' The message includes the rejected text, and callers wrap it again in their own
			' ApplicationException.
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
	End Sub	' CheckOrderBy
#End If
#End Region

End Class	' clsDbNonTenderTransaction
