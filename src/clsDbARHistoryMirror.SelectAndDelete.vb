Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbARHistoryMirror

#Region " Public Methods - Retrieve "

	'Name:		GetDataSetSort
	'Purpose:	Retrieves data from the "ARHistoryMirror" table, based on the specified parameters and ORDER BY clause
	'Inputs:	, strOrderBy		  The ORDER BY clause, specifying the order of returned records. Cannot be Nothing.
	'			, scConnection	The database connection to plug into the retrieval command
	'			, stTransaction	The database transaction to plug into the retrieval command
	'			, aspParams		  Command parameters, used to build the WHERE clause
	'Returns:	Filled dataset
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsARHistoryMirror

		'Initialisation
		Dim lstrWhereClauseParts As List(Of String)		'temp collection of where clause parts
		' Column names come from the parameter names: "@StoreID" becomes "[StoreID] = @StoreID",
		' so each name must be "@" plus an existing column name. Trim removes "@" from both ends.
		' Only the values travel as parameters; the column names and strOrderBy become part of the
		' SQL text.
		Dim strSQL As String						'the constructed SQL statement
		' Declared outside the Try so it can be returned after End Try. That point is only reached
		' when the fill succeeded, since both Catch blocks throw.
		Dim dsData As clsDsARHistoryMirror				'the filled dataset object to return

		' With no parameters no WHERE clause is added and every row is returned. strOrderBy is
		' appended as SQL text, e.g. "[ID] DESC". Nothing or an empty string leaves a bare ORDER
		' BY, which fails as a syntax error and comes back as an ApplicationException.
		Try

			'Initialise WHERE clause parts
			lstrWhereClauseParts = New List(Of String)

			'Create the basic SQL command, based on the provided parameters
			strSQL = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Create the WHERE clause
			'build up the WHERE clause parts, based on the specified parameters
			For Each spParam In aspParams
				'check if this sql parameter will work on a column
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				'add this where clause part
				lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			'combine all the where clause parts to form the complete where clause
			If lstrWhereClauseParts.Count > 0 Then
				'use all the where clause parts
				strSQL &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
			End If

			'add ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			'Execute the SQL statement
			'execute command with minimum timeout
			Using sCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With sCommand
					' This is in seconds, half the SqlCommand default of 30. A query running
					' longer raises a timeout SqlException, which is rewrapped below.
					.CommandTimeout = 15

					' A SqlParameter can belong to only one parameter collection, and these stay
					' attached to this command's collection after the call. Passing the same
					' parameter objects to a second call throws ArgumentException, so build new
					' parameters for each call.
					.Parameters.AddRange(aspParams)

					Using sDataAdapter As New SqlDataAdapter(sCommand)
						With sDataAdapter
							'create and fill a new dataset
							dsData = New clsDsARHistoryMirror
							' The table name must match the TableName set in clsDtARHistoryMirror
							' so the rows load into the typed table. Fill opens a closed
							' connection for the call and closes it again.
							.Fill(dsData, "ARHistoryMirror")
						End With
					End Using
				End With
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

		'if this point reached, data was successfully retrieved
		Return dsData

	End Function

	'Name:		GetDataSetLike
	'Purpose:	Retrieves data from the "ARHistoryMirror" table, based on the specified parameters
	'     (string parameters are matched with LIKE)
	'Inputs:	, scConnection	The database connection to plug into the retrieval command
	'			, stTransaction	The database transaction to plug into the retrieval command
	'			, aspParams		  Command parameters, used to build the WHERE clause
	'Returns:	Filled dataset
	Friend Shared Function GetDataSetLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsARHistoryMirror

		'Initialisation
		Dim lstrWhereClauseParts As List(Of String)		'temp collection of where clause parts
		' Same as GetDataSetLikeSort without the ORDER BY, so row order is whatever SQL Server
		' returns.
		Dim strSQL As String						'the constructed SQL statement
		Dim dsData As clsDsARHistoryMirror				'the filled dataset object to return

		' String values are compared with LIKE, so "%" and "_" in a value act as wildcards: "ABC%"
		' matches every value starting with ABC. To match those characters literally they must be
		' escaped in the value, e.g. "[%]". Any other type, including DBNull, uses "=", and "=
		' NULL" matches no rows under the default ANSI_NULLS setting.
		Try

			'Initialise WHERE clause parts
			lstrWhereClauseParts = New List(Of String)

			'Create the basic SQL command, based on the provided parameters
			strSQL = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Create the WHERE clause
			'build up the WHERE clause parts, based on the specified parameters
			For Each spParam In aspParams
				'check if this sql parameter will work on a column
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				'check if a string parameter - allow for wildcards
				If TypeOf spParam.Value Is String Then
					'yes - use like statement
					lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					'no - cannot use wildcards
					lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			'combine all the where clause parts to form the complete where clause
			If lstrWhereClauseParts.Count > 0 Then
				'use all the where clause parts
				strSQL &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
			End If

			'Execute the SQL statement
			'execute command with minimum timeout
			Using sCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With sCommand
					.CommandTimeout = 15

					.Parameters.AddRange(aspParams)

					Using sDataAdapter As New SqlDataAdapter(sCommand)
						With sDataAdapter
							'create and fill a new dataset
							dsData = New clsDsARHistoryMirror
							.Fill(dsData, "ARHistoryMirror")
						End With
					End Using
				End With
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

		'if this point reached, data was successfully retrieved
		Return dsData

	End Function

	'Name:		GetDataSetLikeSort
	'Purpose:	Retrieves data from the "ARHistoryMirror" table, based on the specified parameters and ORDER BY clause
	'Inputs:	, strOrderBy		  The ORDER BY clause, specifying the order of returned records. Cannot be Nothing.
	'			, scConnection	The database connection to plug into the retrieval command
	'			, stTransaction	The database transaction to plug into the retrieval command
	'			, aspParams		  Command parameters, used to build the WHERE clause
	'Returns:	Filled dataset
	Friend Shared Function GetDataSetLikeSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsARHistoryMirror

		'Initialisation
		Dim lstrWhereClauseParts As List(Of String)		'temp collection of where clause parts
		' Combines GetDataSetLike's LIKE/"=" filtering with GetDataSetSort's ORDER BY rule.
		' strOrderBy becomes SQL text and must not be Nothing or empty.
		Dim strSQL As String						'the constructed SQL statement
		Dim dsData As clsDsARHistoryMirror				'the filled dataset object to return

		Try

			'Initialise WHERE clause parts
			lstrWhereClauseParts = New List(Of String)

			'Create the basic SQL command, based on the provided parameters
			strSQL = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Create the WHERE clause
			'build up the WHERE clause parts, based on the specified parameters
			For Each spParam In aspParams
				'check if this sql parameter will work on a column
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				'check if a string parameter - allow for wildcards
				If TypeOf spParam.Value Is String Then
					'yes - use like statement
					lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					'no - cannot use wildcards
					lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			'combine all the where clause parts to form the complete where clause
			If lstrWhereClauseParts.Count > 0 Then
				'use all the where clause parts
				strSQL &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
			End If

			'add ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			'Execute the SQL statement
			'execute command with minimum timeout
			Using sCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With sCommand
					.CommandTimeout = 15

					.Parameters.AddRange(aspParams)

					Using sDataAdapter As New SqlDataAdapter(sCommand)
						With sDataAdapter
							'create and fill a new dataset
							dsData = New clsDsARHistoryMirror
							.Fill(dsData, "ARHistoryMirror")
						End With
					End Using
				End With
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

		'if this point reached, data was successfully retrieved
		Return dsData

	End Function

	'Name:		GetRecord
	'Purpose:	Retrieves data from the "ARHistoryMirror" table
	'Inputs:	, scConnection	The database connection to plug into the retrieval command
	'			, stTransaction	The database transaction to plug into the retrieval command
	'Returns:	Filled dataset
	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction) _
			As clsDsARHistoryMirror

		'Initialisation
		Dim strSQL As String						'the constructed SQL statement
		' There is no WHERE clause, so every row in ARHistoryMirror is returned, in no guaranteed
		' order.
		Dim dsData As clsDsARHistoryMirror				'the filled dataset object to return

		Try

			'Create the basic SQL command, based on the provided parameters
			strSQL = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Execute the SQL statement
			'execute command with minimum timeout
			Using sCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With sCommand
					.CommandTimeout = 15

					Using sDataAdapter As New SqlDataAdapter(sCommand)
						With sDataAdapter
							'create and fill a new dataset
							dsData = New clsDsARHistoryMirror
							.Fill(dsData, "ARHistoryMirror")
						End With
					End Using
				End With
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

		'if this point reached, data was successfully retrieved
		Return dsData

	End Function

	'Name:		GetRecord
	'Purpose:	Retrieves data from the "ARHistoryMirror" table
	'Inputs:	, scConnection	The database connection to plug into the retrieval command
	'			, stTransaction	The database transaction to plug into the retrieval command
	'			, aspParams		  Command parameters, used to build the WHERE clause
	'Returns:	Filled dataset
	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsARHistoryMirror

		'Initialisation
		Dim lstrWhereClauseParts As List(Of String)		'temp collection of where clause parts
		' Same exact-match filter as GetDataSetSort without the ORDER BY. More than one row comes
		' back if the parameters do not identify a single record.
		Dim strSQL As String						'the constructed SQL statement
		Dim dsData As clsDsARHistoryMirror				'the filled dataset object to return

		Try

			'Initialise WHERE clause parts
			lstrWhereClauseParts = New List(Of String)

			'Create the basic SQL command, based on the provided parameters
			strSQL = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Create the WHERE clause
			'build up the WHERE clause parts, based on the specified parameters
			For Each spParam In aspParams
				'check if this sql parameter will work on a column
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				'add this where clause part
				lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			'combine all the where clause parts to form the complete where clause
			If lstrWhereClauseParts.Count > 0 Then
				'use all the where clause parts
				strSQL &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
			End If

			'Execute the SQL statement
			'execute command with minimum timeout
			Using sCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With sCommand
					.CommandTimeout = 15

					.Parameters.AddRange(aspParams)

					Using sDataAdapter As New SqlDataAdapter(sCommand)
						With sDataAdapter
							'create and fill a new dataset
							dsData = New clsDsARHistoryMirror
							.Fill(dsData, "ARHistoryMirror")
						End With
					End Using
				End With
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

		'if this point reached, data was successfully retrieved
		Return dsData

	End Function

	'Name:		GetRecordLike
	'Purpose:	Retrieves data from the "ARHistoryMirror" table
	'Inputs:	, scConnection	The database connection to plug into the retrieval command
	'			, stTransaction	The database transaction to plug into the retrieval command
	'			, aspParams		  Command parameters, used to build the WHERE clause
	'Returns:	Filled dataset
	Friend Shared Function GetRecordLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsARHistoryMirror

		'Initialisation
		Dim lstrWhereClauseParts As List(Of String)		'temp collection of where clause parts
		' Same LIKE/"=" rules as GetDataSetLike, so a string value holding a wildcard can return
		' many rows.
		Dim strSQL As String						'the constructed SQL statement
		Dim dsData As clsDsARHistoryMirror				'the filled dataset object to return

		Try

			'Initialise WHERE clause parts
			lstrWhereClauseParts = New List(Of String)

			'Create the basic SQL command, based on the provided parameters
			strSQL = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Create the WHERE clause
			'build up the WHERE clause parts, based on the specified parameters
			For Each spParam In aspParams
				'check if this sql parameter will work on a column
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				'check if a string parameter - allow for wildcards
				If TypeOf spParam.Value Is String Then
					'yes - use like statement
					lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					'no - cannot use wildcards
					lstrWhereClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			'combine all the where clause parts to form the complete where clause
			If lstrWhereClauseParts.Count > 0 Then
				'use all the where clause parts
				strSQL &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
			End If

			'Execute the SQL statement
			'execute command with minimum timeout
			Using sCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With sCommand
					.CommandTimeout = 15

					.Parameters.AddRange(aspParams)

					Using sDataAdapter As New SqlDataAdapter(sCommand)
						With sDataAdapter
							'create and fill a new dataset
							dsData = New clsDsARHistoryMirror
							.Fill(dsData, "ARHistoryMirror")
						End With
					End Using
				End With
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

		'if this point reached, data was successfully retrieved
		Return dsData

	End Function

#End Region

#Region " Public Methods - Delete "

	'Name:		Delete
	'Purpose:	Deletes all records from the "ARHistoryMirror" table
	'Inputs:	Nothing
	Friend Overloads Shared Sub Delete()

		'Initialisation
		Dim strSQL As String		'the constructed SQL statement

		' Opens its own connection from Settings.RmsConnectionString and runs outside any
		' SqlTransaction the caller holds. Every row in the table is removed.
		Try

			'Create the SQL command
			'delete all records from the table
			strSQL = "DELETE FROM [ARHistoryMirror]"

			'Execute the SQL command
			'create a new connection (using default connection string)
			Using sConnection As New SqlConnection(Settings.RmsConnectionString)
				With sConnection
					'open the connection
					.Open()

					'initialise a sql command using default time-out
					Using sCommand As New SqlCommand(strSQL, sConnection)
						With sCommand
							'execute command with minimum timeout
							.CommandTimeout = 15
							'execute command
							.ExecuteNonQuery()
						End With
					End Using

					.Close()
				End With
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.Delete: Error deleting data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

	End Sub

	'Name:		Delete
	'Purpose:	Deletes all records from the "ARHistoryMirror" table
	'Inputs:	scConnection	The connection to use to delete the data
	Friend Overloads Shared Sub Delete(ByVal scConnection As SqlConnection)

		' scConnection must already be open, because ExecuteNonQuery does not open it. If the
		' connection has a pending SqlTransaction, this command has none assigned and
		' ExecuteNonQuery throws InvalidOperationException; use the overload taking stTransaction
		' in that case.
		Try

			'Create the SQL command
			'delete all records from the table
			Dim strSQL As String = "DELETE FROM [ARHistoryMirror]"

			'Execute the SQL command
			'initialise a sql command using default time-out
			Using sCommand As New SqlCommand(strSQL, scConnection)
				'execute command with minimum timeout
				sCommand.CommandTimeout = 15
				'execute command
				sCommand.ExecuteNonQuery()
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.Delete: Error deleting data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

	End Sub

	'Name:		Delete
	'Purpose:	Deletes records from the "ARHistoryMirror" table
	'Inputs:	scConnection	The connection to use to delete the data
	'     stTransaction	The transaction to delete the data
	Friend Overloads Shared Sub Delete( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction)

		' The delete is part of stTransaction: it becomes permanent only on Commit and is undone
		' on Rollback. stTransaction must belong to scConnection.
		Try

			'Create the SQL command
			'delete all records from the table
			Dim strSQL As String = "DELETE FROM [ARHistoryMirror]"

			'Execute the SQL command
			'initialise a sql command using default time-out
			Using sCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				'execute command with minimum timeout
				sCommand.CommandTimeout = 15
				'execute command
				sCommand.ExecuteNonQuery()
			End Using

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.Delete: Error deleting data from table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

	End Sub

#End Region

#Region " Public Methods - In Memory Filters "

	'Name:		LookupDataRowFromTable
	'Purpose:	Looks up a single clsDrARHistoryMirror from the provided table, based on provided parameters
	'Inputs:	dtTable		      The clsDtARHistoryMirror to extract the data row from
	'			, aspParams		    The parameters to use to locate the row
	'Returns:	Specified clsDrARHistoryMirror
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtARHistoryMirror, ByVal ParamArray aspParams() As SqlParameter) As clsDrARHistoryMirror

		'Initialisation
		Dim lstrLookupClauseParts As New List(Of String)		'temp collection of filter clause parts
		' This builds a DataTable.Select expression, not SQL. The column is the parameter name
		' minus its first character, unbracketed, so column names must be plain identifiers.
		' Values are written as literals by type: 'O''Neil' for a string (quotes doubled), 'True'
		' for a Boolean, #MM/dd/yyyy HH:mm:ss# in invariant culture for a DateTime, and 12.5 for a
		' number (invariant decimal point).
		Dim strLookupClause As String						'filter clause to use in extracting the rows

		' A DBNull value is rejected by the final Else, and a Nothing value fails on GetType
		' there. Either way the caller gets an ApplicationException, so rows cannot be looked up
		' by a null column. With no parameters the expression is empty and Select returns every
		' row.
		Try

			'Create the filter clause (note use of implicit type conversion by String.Format() function)
			'build up the LOOKUP clause parts, based on the specified parameters
			For Each spParam In aspParams
				'check if this sql parameter will work on a column
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'add this lookup clause part
				If TypeOf spParam.Value Is String Then
					'filter on a string value, so strings need to be qualified
					lstrLookupClauseParts.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					'filter on a boolean value, so booleans need to be qualified
					lstrLookupClauseParts.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					'filter on a datetime value, so datetimes need to be qualified
					lstrLookupClauseParts.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					'filter on a number value, so numbers need no qualification
					lstrLookupClauseParts.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					'unexpected value type
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			'combine all the where clause parts to form the complete where clause
			strLookupClause = String.Join(" AND ", lstrLookupClauseParts.ToArray)

			'Extract the required row
			Dim dstrSelection() As clsDrARHistoryMirror = CType(dtTable.Select(strLookupClause), clsDrARHistoryMirror())
			' The cast above requires Select to hand back a clsDrARHistoryMirror array, otherwise
			' it throws InvalidCastException. When several rows match, only the first is returned
			' and the rest are ignored. No match returns Nothing rather than throwing.
			If (dstrSelection Is Nothing) OrElse (dstrSelection.Length = 0) Then
				'no matching row found
				Return Nothing
			Else
				'return the found row
				Return dstrSelection(0)
			End If

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.LookupDataRowFromTable: Error filtering data in table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

	End Function

	'Name:		LookupDataTableFromTable
	'Purpose:	Looks up records from a table, based on provided parameters
	'Inputs:	dtTable		      The clsDtARHistoryMirror to extract the data rows from
	'			, aspParams		    The parameters to use to locate the rows
	'Returns:	Specified clsDtARHistoryMirror
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtARHistoryMirror, ByVal ParamArray aspParams() As SqlParameter) As clsDtARHistoryMirror

		'Initialisation
		Dim lstrLookupClauseParts As New List(Of String)		'temp collection of filter clause parts
		' Uses the same Select expression rules as LookupDataRowFromTable, including every row
		' being selected when no parameters are given.
		Dim strLookupClause As String						'filter clause to use in extracting the rows
		Dim dstrSelection() As clsDrARHistoryMirror				'selected data rows
		Dim drRow As clsDrARHistoryMirror							'a data row
		' Always a new table, so an empty match returns an empty table, never Nothing.
		Dim dtLookupTable As clsDtARHistoryMirror					'new lookup table to return the selected rows in

		' ImportRow copies each row with its values and RowState into the new table, so edits to
		' the returned rows do not reach dtTable. Select with only a filter skips rows marked
		' Deleted.
		Try

			'Initialise a new table
			dtLookupTable = New clsDtARHistoryMirror

			'Create the filter clause (note use of implicit type conversion by String.Format() function)
			'build up the LOOKUP clause parts, based on the specified parameters
			For Each spParam In aspParams
				'check if this sql parameter will work on a column
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'add this lookup clause part
				If TypeOf spParam.Value Is String Then
					'filter on a string value, so strings need to be qualified
					lstrLookupClauseParts.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					'filter on a boolean value, so booleans need to be qualified
					lstrLookupClauseParts.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					'filter on a datetime value, so datetimes need to be qualified
					lstrLookupClauseParts.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					'filter on a number value, so numbers need no qualification
					lstrLookupClauseParts.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					'unexpected value type
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			'combine all the where clause parts to form the complete where clause
			strLookupClause = String.Join(" AND ", lstrLookupClauseParts.ToArray)

			'Extract the required rows
			dstrSelection = CType(dtTable.Select(strLookupClause), clsDrARHistoryMirror())

			'Copy rows into a new table
			If Not (dstrSelection Is Nothing) Then
				'cycle through selected rows
				For Each drRow In dstrSelection
					'import row
					dtLookupTable.ImportRow(drRow)
				Next
			End If

		Catch saExc As System.Threading.ThreadAbortException
			'error occured but is not to be documented here
			Throw

		Catch exExc As Exception
			'error occured - add relevant message and throw back to calling routine
			Throw New ApplicationException("clsDbARHistoryMirror.LookupDataTableFromTable: Error filtering data in table ""ARHistoryMirror"": " & exExc.Message, exExc)

		End Try

		'return the new look table
		Return dtLookupTable

	End Function

#End Region

End Class
