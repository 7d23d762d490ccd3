Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTimeClock

#Region " Methods - Data Access - Get Data "

	''' <summary>
	''' Gets a DataSet containing all records in the "TimeClock" table.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (optional).</param>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="aspParams">SqlParameterList (optional).</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams As SqlParameter()) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare array to store parms as strings and add 
		'// all params in Object array to it
		Dim asParams As New Global.System.Collections.Generic.List(Of String)
		Dim spParam As SqlParameter
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		' The first Catch keeps a ThreadAbortException out of the general handler so it is not
		' wrapped. Every other failure, including the name and ORDER BY checks thrown inside this
		' Try, comes back as an ApplicationException whose InnerException holds the original.
		Try
			'// Iterate through each Parameter in Array
			For Each spParam In aspParams
				'// Throw error if Parameter's name is not "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' The same name serves as both column and placeholder. Without the leading
					' "@", the right side would be read as a column, and the column would be
					' compared with itself. An unnamed SqlParameter reports an empty name and also
					' fails here.
					Throw New Global.System.ApplicationException( _
					 "Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If
				' The column name comes from the parameter name, so each name must be "@" followed
				' by an existing column. For example, "@CashierID" becomes "[CashierID] =
				' @CashierID". Trim strips "@" from both ends of the name.
				asParams.Add( _
				 "[" & spParam.ParameterName.Trim("@"c) & "]" _
				 & " = " & spParam.ParameterName)
			Next  ' spParam
			'// Add WHERE clause to SQL
			If asParams.Count > 0 Then
				' Conditions are joined with AND, so "@StoreID" and "@CashierID" give "WHERE
				' [StoreID] = @StoreID AND [CashierID] = @CashierID". With no parameters there is
				' no WHERE, and every row in the table is read. A repeated name repeats its
				' condition.
				strSql &= " WHERE " & Global.Microsoft.VisualBasic.Join(asParams.ToArray, " AND ")
			End If
			'// Only allow column names, brackets, commas and ASC/DESC in ORDER BY
			If Not String.IsNullOrEmpty(strOrderBy) Then CheckOrderBy(strOrderBy)
			'// Add ORDER BY clause to SQL
			If Not String.IsNullOrEmpty(strOrderBy) Then
				strSql &= " ORDER BY " & strOrderBy
			End If
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				' The parameter objects that named the WHERE conditions are bound here, so every
				' placeholder in the text has a value. A SqlParameter can sit in only one
				' collection at a time, so passing the same instances to a later call throws.
				scCmd.Parameters.AddRange(aspParams)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataSet: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' This works like GetDataSetSort without the ORDER BY, except that string-valued parameters
	''' are matched with LIKE and all others with =. Rows come back in whatever order the server
	''' returns them.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare array to store parms as strings and add 
		'// all params in Object array to it
		Dim asParams As New Global.System.Collections.Generic.List(Of String)
		Dim spParam As SqlParameter
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		Try
			'// Iterate through each Parameter in Array
			For Each spParam In aspParams
				'// Throw error if Parameter's name is not "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New Global.System.ApplicationException( _
					 "Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If
				' The choice follows the runtime type of Value, not its SqlDbType. A String uses
				' LIKE, so any %, _ or [ in the value acts as a wildcard, and the caller supplies
				' the pattern. DBNull.Value is not a String, so it gives "= @name", which never
				' matches a NULL column.
				If TypeOf spParam.Value Is String Then
					'// Param is a string so use LIKE
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " LIKE " & spParam.ParameterName)
				Else
					'// Param is not a string so use =
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " = " & spParam.ParameterName)
				End If
			Next  ' spParam
			'// Add WHERE clause to SQL
			If asParams.Count > 0 Then
				strSql &= " WHERE " & Global.Microsoft.VisualBasic.Join(asParams.ToArray, " AND ")
			End If
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataSet: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Gets a DataSet containing all records in the "TimeClock" table.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (optional).</param>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="aspParams">SqlParameterList (optional).</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare array to store parms as strings and add 
		'// all params in Object array to it
		Dim asParams As New Global.System.Collections.Generic.List(Of String)
		Dim spParam As SqlParameter
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		Try
			'// Iterate through each Parameter in Array
			For Each spParam In aspParams
				'// Throw error if Parameter's name is not "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New Global.System.ApplicationException( _
					 "Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If
				' The LIKE-or-= rule follows Value's type, as in GetDataSetLike.
				If TypeOf spParam.Value Is String Then
					'// Param is a string so use LIKE
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " LIKE " & spParam.ParameterName)
				Else
					'// Param is not a string so use =
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " = " & spParam.ParameterName)
				End If
			Next  ' spParam
			'// Add WHERE clause to SQL
			If asParams.Count > 0 Then
				strSql &= " WHERE " & Global.Microsoft.VisualBasic.Join(asParams.ToArray, " AND ")
			End If
			'// Only allow column names, brackets, commas and ASC/DESC in ORDER BY
			If Not String.IsNullOrEmpty(strOrderBy) Then CheckOrderBy(strOrderBy)
			'// Add ORDER BY clause to SQL
			If Not String.IsNullOrEmpty(strOrderBy) Then
				strSql &= " ORDER BY " & strOrderBy
			End If
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataSet: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Gets a DataSet containing a single record or no records from the
	''' "TimeClock" table that match the specified criteria.
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="intID">Int32.</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock] " _
		 & "WHERE [ID] = @ID"
		'// Declare Command object
		Try
			' A CommandTimeout of 15 seconds is half the SqlCommand default of 30, and a timeout
			' surfaces as the wrapped ApplicationException. Fill targets the typed "TimeClock"
			' table by name. Any other name would add a separate untyped table to the DataSet.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				'// Add Parameters to DataAdapter
				scCmd.Parameters.AddWithValue("@ID", intID)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataSet: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Gets a DataSet containing a single record or no records from the
	''' "TimeClock" table that match the specified ID value.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (optional).</param>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="intID">Int32.</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock] " _
		 & "WHERE [ID] = @ID"
		If Not String.IsNullOrEmpty(strOrderBy) Then
			strSql &= " ORDER BY " & strOrderBy ' // Declare Command object
		End If
		' strSql already holds strOrderBy at this point, but the check below runs before the
		' command is created, so a rejected value is never sent to the server.
		Try
			'// Only allow column names, brackets, commas and ASC/DESC in ORDER BY
			If Not String.IsNullOrEmpty(strOrderBy) Then CheckOrderBy(strOrderBy)
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				'// Add Parameters to DataAdapter
				scCmd.Parameters.AddWithValue("@ID", intID)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataSet: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Gets a DataSet containing a single record from the
	''' "TimeClock" table that match the specified primary-key value.
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="intID">Int32.</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]" _
		 & " WHERE [ID] = @ID"
		'// Declare Command object
		Try
			' This is the same query and result as GetDataSet(scConnection, intID). When no row
			' has this ID, the DataSet comes back with an empty "TimeClock" table.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				'// Add Parameters to DataAdapter
				scCmd.Parameters.AddWithValue("@ID", intID)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetRecord: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Gets a DataSet containing a single record from the
	''' "TimeClock" table that match the specified primary-key value.
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="aspParams">
	''' Array of SqlParameter objects, each containing a field within the
	''' primary-key a value.
	''' </param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare array to store parms as strings and add 
		'// all params in Object array to it
		Dim asParams As New Global.System.Collections.Generic.List(Of String)
		Dim spParam As SqlParameter
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		' Fill loads every row that matches, not just one. With no parameters, that is the whole
		' table.
		Try
			'// Iterate through each Parameter in Array
			For Each spParam In aspParams
				'// Throw error if Parameter's name is not "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New Global.System.ApplicationException( _
					 "Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If
				asParams.Add( _
				 "[" & spParam.ParameterName.Trim("@"c) & "]" _
				 & " = " & spParam.ParameterName)
			Next  ' spParam
			'// Add WHERE clause to SQL
			If asParams.Count > 0 Then
				strSql &= " WHERE " & Global.Microsoft.VisualBasic.Join(asParams.ToArray, " AND ")
			End If
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetRecord: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Gets a DataSet containing a single record from the
	''' "TimeClock" table that match the specified primary-key value.
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="aspParams">
	''' Array of SqlParameter objects, each containing a field within the
	''' primary-key a value.
	''' </param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As Global.ValtaVio.clsDsTimeClock
		'// Declare array to store parms as strings and add 
		'// all params in Object array to it
		Dim asParams As New Global.System.Collections.Generic.List(Of String)
		Dim spParam As SqlParameter
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		' Fill loads every matching row, and string values are compared with LIKE. With no
		' parameters, the whole table is returned.
		Try
			'// Iterate through each Parameter in Array
			For Each spParam In aspParams
				'// Throw error if Parameter's name is not "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New Global.System.ApplicationException( _
					 "Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If
				' The LIKE-or-= rule follows Value's type, as in GetDataSetLike.
				If TypeOf spParam.Value Is String Then
					'// Param is a string so use LIKE
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " LIKE " & spParam.ParameterName)
				Else
					'// Param is not a string so use =
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " = " & spParam.ParameterName)
				End If
			Next  ' spParam
			'// Add WHERE clause to SQL
			If asParams.Count > 0 Then
				strSql &= " WHERE " & Global.Microsoft.VisualBasic.Join(asParams.ToArray, " AND ")
			End If
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataSet object
					Dim ds As New Global.ValtaVio.clsDsTimeClock
					'// Fill DataSet using DataAdapter
					daAdapter.Fill(ds, "TimeClock")
					'// Return DataSet
					Return ds
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetRecord: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' With no WHERE and no ORDER BY, this returns the first row the server sends from the whole
	''' table, or Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) _
	 As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock

		' This starts as Nothing, so an empty result is returned as Nothing instead of failing on
		' Rows(0).
		Dim drRecord As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock = Nothing
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		' stTransaction is given to the command because SqlClient refuses to run a command on a
		' connection that has a pending local transaction unless the command carries that
		' transaction. It may be Nothing when no transaction is open.
		Try
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand( _
			 strSql, scConnection, stTransaction)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataTable object
					Using dt As New Global.ValtaVio.clsDbTimeClock.clsDtTimeClock
						'// Use DataAdapter to load DataTable
						daAdapter.Fill(dt)
						'// If record found:
						If dt.Rows.Count > 0 Then
							'// Get first record from DataTable
							drRecord = DirectCast( _
							 dt.Rows(0), _
							 Global.ValtaVio.clsDbTimeClock.clsDrTimeClock)
						End If  ' dt.Rows.Count > 0
					End Using  ' dt
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataRow: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
		'// Return data row to caller
		Return drRecord

	End Function
	''' <summary>
	''' Returns a single "TimeClock" record
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="stTransaction">SqlTransaction.</param>
	''' <returns>clsDrTimeClock</returns>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock
		'// Declare array to store parms as strings and add 
		'// all params in Object array to it
		Dim asParams As New Global.System.Collections.Generic.List(Of String)
		Dim spParam As SqlParameter
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		' This is declared outside the Try, so its value survives to the Return after the Using
		' blocks close. It stays Nothing when nothing matches.
		Dim drRecord As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock = Nothing
		Try
			'// Iterate through each Parameter in Array
			For Each spParam In aspParams
				'// Throw error if Parameter's name is not "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New Global.System.ApplicationException( _
					 "Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If
				' This is the exact-match counterpart of GetDataRowLike. Only the first matching
				' row is returned, so a caller that needs one specific row should name every
				' column that identifies it.
				asParams.Add( _
				 "[" & spParam.ParameterName.Trim("@"c) & "]" _
				 & " = " & spParam.ParameterName)
			Next  ' spParam
			'// Add WHERE clause to SQL
			If asParams.Count > 0 Then
				' With no parameters this reads the whole table and keeps its first row, as the
				' parameterless overload does.
				strSql &= " WHERE " & Global.Microsoft.VisualBasic.Join(asParams.ToArray, " AND ")
			End If
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				' The command carries stTransaction, so its parameters and any rows it reads
				' belong to that transaction's view of the table.
				scCmd.Parameters.AddRange(aspParams)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataTable object
					Using dt As New Global.ValtaVio.clsDbTimeClock.clsDtTimeClock
						'// Use DataAdapter to load DataTable
						daAdapter.Fill(dt)
						'// If record found:
						If dt.Rows.Count > 0 Then
							'// Get first record from DataTable
							drRecord = DirectCast( _
							 dt.Rows(0), _
							 Global.ValtaVio.clsDbTimeClock.clsDrTimeClock)
						End If  ' dt.Rows.Count > 0
					End Using  ' dt
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataRow: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
		'// Return data row to caller
		Return drRecord
	End Function
	''' <summary>
	''' Returns a single "TimeClock" record
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="stTransaction">SqlTransaction.</param>
	''' <returns>clsDrTimeClock</returns>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock
		'// Declare array to store parms as strings and add 
		'// all params in Object array to it
		Dim asParams As New Global.System.Collections.Generic.List(Of String)
		Dim spParam As SqlParameter
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		Dim drRecord As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock = Nothing
		Try
			'// Iterate through each Parameter in Array
			For Each spParam In aspParams
				'// Throw error if Parameter's name is not "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New Global.System.ApplicationException( _
					 "Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If
				' The LIKE-or-= rule follows Value's type, as in GetDataSetLike. Here the result
				' is also cut to the first row.
				If TypeOf spParam.Value Is String Then
					'// Param is a string so use LIKE
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " LIKE " & spParam.ParameterName)
				Else
					'// Param is not a string so use =
					asParams.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "]" _
					 & " = " & spParam.ParameterName)
				End If
			Next  ' spParam
			'// Add WHERE clause to SQL
			If asParams.Count > 0 Then
				strSql &= " WHERE " & Global.Microsoft.VisualBasic.Join(asParams.ToArray, " AND ")
			End If
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataTable object
					Using dt As New Global.ValtaVio.clsDbTimeClock.clsDtTimeClock
						'// Use DataAdapter to load DataTable
						daAdapter.Fill(dt)
						'// If record found:
						If dt.Rows.Count > 0 Then
							'// Get first record from DataTable
							drRecord = DirectCast( _
							 dt.Rows(0), _
							 Global.ValtaVio.clsDbTimeClock.clsDrTimeClock)
						End If  ' dt.Rows.Count > 0
					End Using  ' dt
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataRow: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
		'// Return data row to caller
		Return drRecord
	End Function

	''' <summary>
	''' Returns a single "TimeClock" record
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="stTransaction">SqlTransaction.</param>
	''' <param name="intID">Int32.</param>
	''' <returns>clsDrTimeClock</returns>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Int32) _
	 As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock

		Dim drRecord As Global.ValtaVio.clsDbTimeClock.clsDrTimeClock = Nothing
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]" _
		 & " WHERE [ID] = @ID"
		' Rows beyond the first are discarded. Nothing means no row has this ID within the given
		' transaction.
		Try
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand( _
			 strSql, scConnection, stTransaction)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				' An Int32 value makes AddWithValue infer SqlDbType.Int for @ID.
				scCmd.Parameters.AddWithValue("@ID", intID)
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataTable object
					Using dt As New Global.ValtaVio.clsDbTimeClock.clsDtTimeClock
						'// Use DataAdapter to load DataTable
						daAdapter.Fill(dt)
						'// If record found:
						If dt.Rows.Count > 0 Then
							'// Get first record from DataTable
							drRecord = DirectCast( _
							 dt.Rows(0), _
							 Global.ValtaVio.clsDbTimeClock.clsDrTimeClock)
						End If  ' dt.Rows.Count > 0
					End Using  ' dt
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataRow: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
		'// Return data row to caller
		Return drRecord

	End Function

	''' <summary>
	''' Returns a DataTable containing all records in the
	''' "TimeClock" table.
	''' </summary>
	''' <param name="scConnection">SqlConnection.</param>
	''' <param name="stTransaction">SqlTransaction.</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) _
	 As Global.ValtaVio.clsDbTimeClock.clsDtTimeClock

		' dt has no initial value. Every path that skips its assignment throws, so Return dt is
		' reached only after Fill has run.
		Dim dt As Global.ValtaVio.clsDbTimeClock.clsDtTimeClock
		'// Declare and build SQL string
		Dim strSql As String = "SELECT " _
		 & "[StoreID], " _
		 & "[ID], " _
		 & "[CashierID], " _
		 & "[TimeIn], " _
		 & "[TimeOut], " _
		 & "[BatchNumber], " _
		 & "[DBTimeStamp] " _
		 & "FROM [TimeClock]"
		' All rows are read with no ORDER BY, through the caller's transaction. An empty table
		' returns an empty clsDtTimeClock, not Nothing.
		Try
			'// Declare Command object
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				'// Set CommandTimeout
				scCmd.CommandTimeout = 15
				'// Declare DataAdapter object
				Using daAdapter As New SqlDataAdapter(scCmd)
					'// Declare DataTable object
					dt = New Global.ValtaVio.clsDbTimeClock.clsDtTimeClock
					'// Use DataAdapter to load DataTable
					daAdapter.Fill(dt)
				End Using  ' daAdapter
			End Using  ' scCmd
		Catch ex As Threading.ThreadAbortException
			'// Rethrow Thread Abort Exception
			'// Do not log it
			Throw
		Catch ex As Exception
			'// Throw new exception
			Throw New Global.System.ApplicationException( _
			 "clsDbTimeClock.GetDataTable: " _
			 & "Error retrieving data from table ""TimeClock"": " _
			 & ex.Message, ex)
		End Try
		'// Return DataTable to caller
		Return dt

	End Function

#End Region

End Class
