Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbStore

#Region "Class Methods"

	''' <summary>
	''' Get multiple records based on a equals search match and custom sort
	'''		using parameter name/value pairs via method overload. RecordSet is returned
	''' </summary>
	''' <param name="strOrderBy">A string value representing a comma delimited list of columns used to sort the data</param>
	''' <param name="aspParams">A SqlParameter containing the parameter name of the column to seach, and the value to search for</param>
	''' <returns>A RecordSet DataSet containing zero or more rows, based on the search criteria</returns>
	''' <remarks>All partial search and custom sort parameters should be passed as properly constructed SqlParameter(s).</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsStore

		' Each parameter name without its '@' becomes the column name, so it must name a column of
		' Store. Several parameters are joined with AND, and with no parameters every row is
		' returned. The parameters go into the command's collection below. A SqlParameter that
		' already belongs to another collection makes AddRange throw, so each call needs new
		' SqlParameter objects.
		Dim dsDataSet As clsDsStore

		' The '@' check runs inside this Try, so a bad name reaches the caller wrapped in the
		' ApplicationException below, with the first exception as its InnerException. The command
		' timeout set below is 15 seconds. A longer query raises a SqlException, which is wrapped
		' the same way.
		Try
			'This object is an ADO.NET WHERE Clause Builder. 
			Dim arWhere As New List(Of String)
			' strOrderBy is appended below as SQL text, not as a parameter. It must be a non-empty
			' comma delimited list of Store columns, e.g. "[Name], [ID] DESC". An empty value
			' leaves "ORDER BY" with nothing after it, and the query fails when it runs.
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			' Only the column name enters the SQL text; the values travel as parameters. For
			' example, a String @City = "Mel%" gives "[City] LIKE @City", and an Integer @ID = 5
			' gives "[ID] = @ID". Trim removes '@' from both ends of the name.
			For Each sp As SqlParameter In aspParams
			'Enumerate
				If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException _
					("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)


					' The String value is sent unchanged, so LIKE matches a pattern only through a
					' % or _ that the value itself carries. A value with neither acts as an
					' equality test. DBNull is not a String and takes the = branch, which matches
					' no row under the default ANSI_NULLS setting.
					If TypeOf sp.Value Is String Then

						'--- String - wildcard is implied
						arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
					Else
						'--- Non-String
						arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
					End If

				Next

			'Add the WHERE Clause
			If arWhere.Count > 0 Then
				' The two parameters from the example above give " WHERE [City] LIKE @City AND
				' [ID] = @ID".
				strSql &= " WHERE " & Join(arWhere.ToArray, " AND ")
			End If

			'Add the ORDER BY Clause
			strSql &= " ORDER BY " & strOrderBy

			'Instantiate a new Connection object - use the default ConnectionString value from Settings
			Using scCnn As New SqlConnection(Settings.RmsConnectionString)

				'Open the Connection
				scCnn.Open()

				'Instantiate a new Command object
				Using scCmd As New SqlCommand(strSql, scCnn)

					'Be tolerant of lengthy updates
					scCmd.CommandTimeout = 15

					'Populate the WHERE Clause Parameters
					scCmd.Parameters.AddRange(aspParams)

					'Instantiate a DataAdapter object
					Using sdaAdapter As New SqlDataAdapter(scCmd)

						'Instantiate a DataSet object
						dsDataSet = New clsDsStore

						'Fill a DataSet with one or more records
						sdaAdapter.Fill(dsDataSet, "Store")

						'Release the adapter's resources
					End Using

					'Release the command's resources
				End Using

				'Close the Connection
				scCnn.Close()
				'Release the connection's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			' The ThreadAbortException catch must stay above this one, so that an abort is passed
			' on as itself and not wrapped here.
			Throw New ApplicationException("clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the DataSet
		Return dsDataSet

	End Function


	''' <summary>
	''' Get all records in the table. RecordSet is returned
	''' </summary>
	''' <returns>A RecordSet DataSet containing zero or more rows in the table</returns>
	Friend Shared Function GetRecord() As clsDsStore

		' Every Store row is returned, with no filter and no sort, so the row order is whatever
		' SQL Server returns. The ThreadAbortException catch must stay above the general catch so
		' an abort is not wrapped.
		Dim dsDataSet As clsDsStore

		Try
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			'Instantiate a new Connection object - use the default ConnectionString value from Settings
			Using scCnn As New SqlConnection(Settings.RmsConnectionString)
				'Open the Connection
				scCnn.Open()

				'Instantiate a new Command object
				Using scCmd As New SqlCommand(strSql, scCnn)

					'Be tolerant of lengthy updates
					scCmd.CommandTimeout = 15

					'Instantiate a DataAdapter object
					Using sdaAdapter As New SqlDataAdapter(scCmd)

						'Instantiate a DataSet object
						dsDataSet = New clsDsStore

						'Fill a DataSet with one or more records
						sdaAdapter.Fill(dsDataSet, "Store")

						'Release the adapter's resources
					End Using

					'Release the command's resources
				End Using

				'Close the Connection
				scCnn.Close()
				'Release the connection's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetRecord: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the DataSet
		Return dsDataSet

	End Function


	''' <summary>
	''' Get a single record based on an equals search match using parameter name/value 
	'''		pairs via method overload. RecordSet is returned
	''' </summary>
	''' <param name="aspParams">A SqlParameter containing the parameter name of the column to seach, and the value to search for</param>
	''' <returns>A RecordSet DataSet containing one row, based on the search criteria</returns>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As clsDsStore

		' Nothing limits the result to one row: every row that matches the filter is placed in the
		' data set. The name rules are the same as in GetDataSetLikeSort, and with no parameters
		' every row is returned.
		Dim dsDataSet As clsDsStore

		Try
			'This object is an ADO.NET WHERE Clause Builder. 
			Dim arWhere As New List(Of String)
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			' Every value, strings included, is compared with =, so no pattern matching happens
			' here. String comparison follows the column's collation, and a DBNull value matches
			' no row under the default ANSI_NULLS setting.
			For Each sp As SqlParameter In aspParams
			'Enumerate
				If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException _
					("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)


					'--- Non-String
					arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

				Next

			'Add the WHERE Clause
			If arWhere.Count > 0 Then
				' Several parameters are joined with AND, so a row must satisfy all of them.
				strSql &= " WHERE " & Join(arWhere.ToArray, " AND ")
			End If

			'Instantiate a new Connection object - use the default ConnectionString value from Settings
			Using scCnn As New SqlConnection(Settings.RmsConnectionString)

				'Open the Connection
				scCnn.Open()

				'Instantiate a new Command object
				Using scCmd As New SqlCommand(strSql, scCnn)

					'Be tolerant of lengthy updates
					scCmd.CommandTimeout = 15

					'Populate the WHERE Clause Parameters
					scCmd.Parameters.AddRange(aspParams)

					'Instantiate a DataAdapter object
					Using sdaAdapter As New SqlDataAdapter(scCmd)

						'Instantiate a DataSet object
						dsDataSet = New clsDsStore

						'Fill a DataSet with one or more records
						sdaAdapter.Fill(dsDataSet, "Store")

						'Release the adapter's resources
					End Using

					'Release the command's resources
				End Using

				'Close the Connection
				scCnn.Close()
				'Release the connection's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetRecord: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the DataSet
		Return dsDataSet

	End Function

	''' <summary>
	''' Get a single record based on the partial search match using parameter name/value 
	'''		pairs via method overload. RecordSet is returned
	''' </summary>
	''' <param name="aspParams">A SqlParameter containing the parameter name of the column to seach, and the value to search for</param>
	''' <returns>A RecordSet DataSet containing one record, based on the search criteria</returns>
	''' <remarks>All partial search parameters should be passed as properly constructed SqlParameter(s) for strings.
	''' 
	''' Wildcards are assumed; e.g. if ParameterName = "[Term]", and ParameterValue = "Fiscal", the SQL statement returns 
	''' records like "Fiscal Year 2013", "First Fiscal Quarter 2014", etc.
	''' </remarks>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsStore

		' The filter rules are the same as in GetDataSetLikeSort, but with no ORDER BY. Every
		' matching row is returned, not only one, and row order is not fixed.
		Dim dsDataSet As clsDsStore

		Try
			'This object is an ADO.NET WHERE Clause Builder. 
			Dim arWhere As New List(Of String)
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			For Each sp As SqlParameter In aspParams
			'Enumerate
				If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException _
					("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)


					' Only String values take LIKE. Numbers, dates and DBNull keep the =
					' comparison, so a mix such as @Name = "North%" with @Inactive = False
					' pattern-matches one column and tests the other exactly.
					If TypeOf sp.Value Is String Then

						'--- String - wildcard is implied
						arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
					Else
						'--- Non-String
						arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
					End If

				Next

			'Add the WHERE Clause
			If arWhere.Count > 0 Then
				strSql &= " WHERE " & Join(arWhere.ToArray, " AND ")
			End If

			'Instantiate a new Connection object - use the default ConnectionString value from Settings
			Using scCnn As New SqlConnection(Settings.RmsConnectionString)

				'Open the Connection
				scCnn.Open()

				'Instantiate a new Command object
				Using scCmd As New SqlCommand(strSql, scCnn)

					'Be tolerant of lengthy updates
					scCmd.CommandTimeout = 15

					'Populate the WHERE Clause Parameters
					scCmd.Parameters.AddRange(aspParams)

					'Instantiate a DataAdapter object
					Using sdaAdapter As New SqlDataAdapter(scCmd)

						'Instantiate a DataSet object
						dsDataSet = New clsDsStore

						'Fill a DataSet with one or more records
						sdaAdapter.Fill(dsDataSet, "Store")

						'Release the adapter's resources
					End Using

					'Release the command's resources
				End Using

				'Close the Connection
				scCnn.Close()
				'Release the connection's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetRecord: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the DataSet
		Return dsDataSet

	End Function


	''' <summary>
	''' Get the first record in the table. Record is returned
	''' </summary>
	''' <param name="scConnection">Passes an active SqlClient.SqlConnection to associate the query to</param>
	''' <returns>A record object containing the first row of the table, or Nothing if the table is empty</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrStore

		' The caller owns scConnection: this method never opens, closes or disposes it.
		' SqlDataAdapter.Fill opens a closed connection for the call and closes it again
		' afterwards, and it leaves an open connection open.
		Dim drRecord As clsDrStore = Nothing

		Try

			' No ORDER BY is added, so the whole table is read even though only one row is kept.
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			'Instantiate a new Command object
			Using scCmd As New SqlCommand(strSql, scConnection)

				'Be tolerant of lengthy updates
				scCmd.CommandTimeout = 15

				'Instantiate a DataAdapter object
				Using sdaAdapter As New SqlDataAdapter(scCmd)

					'Instantiate a DataTable object
					Using dtDataTable As New clsDtStore

						'Fill the DataTable with one or more records
						sdaAdapter.Fill(dtDataTable)

						' Only the first row is kept, and without ORDER BY SQL Server does not
						' guarantee which row comes first. An empty table leaves drRecord as
						' Nothing, so callers must test for Nothing.
						If dtDataTable.Rows.Count > 0 Then
							' DirectCast needs clsDtStore to create clsDrStore rows; otherwise it
							' raises InvalidCastException, which the catch below wraps.
							drRecord = DirectCast(dtDataTable.Rows(0), clsDrStore)
						End If

						'Release the datatable's resources
					End Using

					'Release the adapter's resources
				End Using

				'Release the command's resources
			End Using

			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetDataRow: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the strongly-typed DataRow
		Return drRecord

	End Function

	''' <summary>
	''' Get a single record based on an equals search match using parameter name/value 
	'''		pairs via method overload. Record is returned
	''' </summary>
	''' <param name="scConnection">Passes an active SqlClient.SqlConnection to associate the query to</param>
	''' <param name="aspParams">A SqlParameter containing the parameter name of the column to seach, and the value to search for</param>
	''' <returns>A record object containing one or more rows, based on the search criteria</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrStore

		' The filter is an equality match built as in GetRecord(aspParams), on the caller's
		' connection, which is neither opened nor closed here. When several rows match, only one
		' is returned and the rest are dropped.
		Dim drRecord As clsDrStore = Nothing

		Try
			'This object is an ADO.NET WHERE Clause Builder. 
			Dim arWhere As New List(Of String)
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			' Each name without its '@' must be a Store column; e.g. @StoreCode gives "[StoreCode]
			' = @StoreCode".
			For Each sp As SqlParameter In aspParams
			'Enumerate
				If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException _
					("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)


					'--- Non-String
					arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

				Next

			'Add the WHERE Clause
			If arWhere.Count > 0 Then
				strSql &= " WHERE " & Join(arWhere.ToArray, " AND ")
			End If

			'Instantiate a new Command object
			Using scCmd As New SqlCommand(strSql, scConnection)

				'Be tolerant of lengthy updates
				scCmd.CommandTimeout = 15

				'Populate the WHERE Clause Parameters
				scCmd.Parameters.AddRange(aspParams)

				'Instantiate a DataAdapter object
				Using sdaAdapter As New SqlDataAdapter(scCmd)

					'Instantiate a DataTable object
					Using dtDataTable As New clsDtStore

						'Fill the DataTable with one or more records
						sdaAdapter.Fill(dtDataTable)

						' With no matching row the result stays Nothing. With several, the one
						' kept is not fixed, because there is no ORDER BY.
						If dtDataTable.Rows.Count > 0 Then
							' The cast relies on clsDtStore creating clsDrStore rows.
							drRecord = DirectCast(dtDataTable.Rows(0), clsDrStore)
						End If

						'Release the datatable's resources
					End Using

					'Release the adapter's resources
				End Using

				'Release the command's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetDataRow: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the strongly-typed DataRow
		Return drRecord

	End Function

	''' <summary>
	''' Get a single record based on a partial search match using parameter name/value 
	'''		pairs via method overload. Record is returned
	''' </summary>
	''' <param name="scConnection">Passes an active SqlClient.SqlConnection to associate the query to</param>
	''' <param name="aspParams">A SqlParameter containing the parameter name of the column to seach, and the value to search for</param>
	''' <returns>A record containing one or more rows, based on the search criteria</returns>
	''' <remarks>All partial search parameters should be passed as properly constructed SqlParameter(s) for strings.
	''' 
	''' Wildcards are assumed; e.g. if ParameterName = "[Term]", and ParameterValue = "Fiscal", the SQL statement returns 
	''' records like "Fiscal Year 2013", "First Fiscal Quarter 2014", etc.
	''' </remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrStore

		' The filter is the LIKE/= mix of GetDataSetLikeSort, run on the caller's connection. A
		' pattern can match many rows, and only one of them is returned.
		Dim drRecord As clsDrStore = Nothing

		Try
			'This object is an ADO.NET WHERE Clause Builder. 
			Dim arWhere As New List(Of String)
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			For Each sp As SqlParameter In aspParams
			'Enumerate
				If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException _
					("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)


					' The String value is used unchanged, so the caller supplies any % or _
					' wildcards it needs.
					If TypeOf sp.Value Is String Then

						'--- String - wildcard is implied
						arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
					Else
						'--- Non-String
						arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
					End If

				Next

			'Add the WHERE Clause
			If arWhere.Count > 0 Then
				strSql &= " WHERE " & Join(arWhere.ToArray, " AND ")
			End If

			'Instantiate a new Command object
			Using scCmd As New SqlCommand(strSql, scConnection)

				'Be tolerant of lengthy updates
				scCmd.CommandTimeout = 15

				'Populate the WHERE Clause Parameters
				scCmd.Parameters.AddRange(aspParams)

				'Instantiate a DataAdapter object
				Using sdaAdapter As New SqlDataAdapter(scCmd)

					'Instantiate a DataTable object
					Using dtDataTable As New clsDtStore

						'Fill the DataTable with one or more records
						sdaAdapter.Fill(dtDataTable)

						' No ORDER BY is used, so which matching row comes first is not fixed. No
						' match leaves Nothing.
						If dtDataTable.Rows.Count > 0 Then
							drRecord = DirectCast(dtDataTable.Rows(0), clsDrStore)
						End If

						'Release the datatable's resources
					End Using

					'Release the adapter's resources
				End Using

				'Release the command's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetDataRow: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the strongly-typed DataRow
		Return drRecord

	End Function


	''' <summary>
	''' Get all records in the table based on the default sort configuration, using
	'''		an existing SqlClient.SqlConnection object. 
	'''		DataTable is returned
	''' </summary>
	''' <param name="scConnection">Passes an active SqlClient.SqlConnection to associate the query to</param>
	''' <returns>A strongly-typed DataTable containing zero or more rows in the table</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtStore

		' No ORDER BY is added, so row order is not fixed. The caller owns scConnection, and Fill
		' restores the connection to the state it had before the call.
		Dim dtDataTable As clsDtStore

		Try
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			'Instantiate a new Command object
			Using scCmd As New SqlCommand(strSql, scConnection)

				'Be tolerant of lengthy updates
				scCmd.CommandTimeout = 15

				'Instantiate a DataAdapter object
				Using sdaAdapter As New SqlDataAdapter(scCmd)

					'Instantiate a DataTable object
					dtDataTable = New clsDtStore

					'Fill the DataTable with one or more records
					sdaAdapter.Fill(dtDataTable)

					'Release the adapter's resources
				End Using

				'Release the command's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the DataTable
		Return dtDataTable

	End Function

	''' <summary>
	''' Get all records in the table based on a custom sort configuration, using
	'''		an existing SqlClient.SqlConnection object. 
	'''		DataTable is returned
	''' </summary>
	''' <param name="strOrderBy">A string value representing a comma delimited list of columns used to sort the data</param>
	''' <param name="scConnection">Passes an active SqlClient.SqlConnection to associate the query to</param>
	''' <returns>A strongly-typed DataTable containing zero or more rows in the table</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtStore

		Dim dtDataTable As clsDtStore

		Try
			' strOrderBy is joined into the SQL text as it stands. It must be a non-empty list of
			' Store columns, e.g. "[StoreCode], [Name]". An empty value leaves "ORDER BY" with
			' nothing after it, and the query fails.
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store] ORDER BY " & strOrderBy

			'Instantiate a new Command object
			Using scCmd As New SqlCommand(strSql, scConnection)

				'Be tolerant of lengthy updates
				scCmd.CommandTimeout = 15

				'Instantiate a DataAdapter object
				Using sdaAdapter As New SqlDataAdapter(scCmd)

					'Instantiate a DataTable object
					dtDataTable = New clsDtStore

					'Fill the DataTable with one or more records
					sdaAdapter.Fill(dtDataTable)

					'Release the adapter's resources
				End Using

				'Release the command's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the DataTable
		Return dtDataTable

	End Function


	''' <summary>
	''' Get multiple records based on an equals search match using parameter name/value 
	'''		pairs via method overload. DataTable is returned
	''' </summary>
	''' <param name="scConnection">Passes an active SqlClient.SqlConnection to associate the query to</param>
	''' <param name="aspParams">A SqlParameter containing the parameter name of the column to seach, and the value to search for</param>
	''' <returns>A strongly-typed DataTable containing zero or more rows, based on the search criteria</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtStore

		' Every row that matches all the parameters is returned, with no sort. The caller owns
		' scConnection.
		Dim dtDataTable As clsDtStore

		Try
			'This object is an ADO.NET WHERE Clause Builder. 
			Dim arWhere As New List(Of String)
			Dim strSql As String = _
			"SELECT [ID], " & _
					"[Name], " & _
					"[StoreCode], " & _
					"[Region], " & _
					"[Address1], " & _
					"[Address2], " & _
					"[City], " & _
					"[Country], " & _
					"[FaxNumber], " & _
					"[PhoneNumber], " & _
					"[State], " & _
					"[Zip], " & _
					"[ParentStoreID], " & _
					"[ScheduleHourMask1], " & _
					"[ScheduleHourMask2], " & _
					"[ScheduleHourMask3], " & _
					"[ScheduleHourMask4], " & _
					"[ScheduleHourMask5], " & _
					"[ScheduleHourMask6], " & _
					"[ScheduleHourMask7], " & _
					"[ScheduleMinute], " & _
					"[RetryCount], " & _
					"[RetryDelay], " & _
					"[LastUpdated], " & _
					"[AccountName], " & _
					"[Password], " & _
					"[DBTimeStamp], " & _
					"[Inactive], " & _
					"[SyncedStoreStatus] " & _
	"FROM [Store]"

			' Every value, strings included, uses =, so there is no pattern matching. With no
			' parameters there is no WHERE and every row is returned. The SqlParameter objects
			' become part of this command's collection, so each call needs new ones.
			For Each sp As SqlParameter In aspParams
			'Enumerate
				If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException _
					("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)


					'--- Non-String
					arWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

				Next

			'Add the WHERE Clause
			If arWhere.Count > 0 Then
				' Two parameters give, for example, " WHERE [Region] = @Region AND [Inactive] =
				' @Inactive".
				strSql &= " WHERE " & Join(arWhere.ToArray, " AND ")
			End If

			'Instantiate a new Command object
			Using scCmd As New SqlCommand(strSql, scConnection)

				'Be tolerant of lengthy updates
				scCmd.CommandTimeout = 15

				'Populate the WHERE Clause Parameters
				scCmd.Parameters.AddRange(aspParams)

				'Instantiate a DataAdapter object
				Using sdaAdapter As New SqlDataAdapter(scCmd)

					'Instantiate a DataTable object
					dtDataTable = New clsDtStore

					'Fill the DataTable with one or more records
					sdaAdapter.Fill(dtDataTable)

					'Release the adapter's resources
				End Using

				'Release the command's resources
			End Using


			'Trap threading issues
		Catch exThread As Threading.ThreadAbortException

			'Pass the abort on
			Throw

			'Trap and rethrow generic application errors
		Catch exApp As Exception

			Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & exApp.Message, exApp)

		End Try

		'Return the DataTable
		Return dtDataTable

	End Function


#End Region

End Class
