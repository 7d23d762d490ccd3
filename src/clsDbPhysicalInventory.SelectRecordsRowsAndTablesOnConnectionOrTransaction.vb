Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventory


#Region " Public Shared Methods "

	''' <summary>Retrieves a dataset with fields from the database table "PhysicalInventory" where the given fields match the given values.</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="aspParams">Fields and values to match as WHERE condition.</param>
	''' <returns>A clsDsPhysicalInventory containing the data.</returns>
	''' <remarks>Only rows that have the given values in the given fields will be returned. String values are matched with the LIKE operator.</remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory

		Try

			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' The '@' check throws inside the Try, so the caller gets it wrapped again by the
				' general handler below. This text then appears after the "Error retrieving data"
				' prefix, and the original is kept as InnerException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only values whose runtime type is String get LIKE. Every other type, including
				' DBNull.Value, gets "=". A "= NULL" condition matches no rows under SQL Server's
				' default ANSI_NULLS setting.
				If TypeOf spParam.Value Is String Then
					' The column name is the parameter name with '@' trimmed from both ends. For
					' example, "@Description" with value "Count%" gives "[Description] LIKE
					' @Description", which matches any Description starting with "Count".
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			' With no parameters there is no WHERE clause, so every row in the table is returned.
			' With several parameters the conditions are joined by AND, so a row must satisfy all
			' of them.
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]" & _
				If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray(), " AND "), "")
			
			' This overload passes no transaction. If the connection has a pending local
			' transaction, SqlCommand refuses to execute and raises InvalidOperationException,
			' which the handler below wraps. Use the overloads that take stTransaction in that
			' case.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Timeout is 15 seconds, half the SqlCommand default of 30. A slow query fails
				' with a SqlException that the handler below wraps.
				scCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are added here directly, not copied. A
				' SqlParameter can belong to only one command's parameter collection, so each call
				' needs fresh parameter objects rather than ones already used with another
				' command.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPhysicalInventory
					' Naming the source table "PhysicalInventory" makes Fill load rows into the
					' dataset table of that name. Without it, Fill would map to a table named
					' "Table".
					sdaAdapter.Fill(dsDataSet, "PhysicalInventory")

					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it keeps its type and isn't turned into an
			' ApplicationException by the handler below.
			Throw

		Catch ex As Exception
			' Every other failure, including timeouts, SQL errors and bad parameters, reaches the
			' caller as an ApplicationException with the original as InnerException.
			Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>Retrieves the first record from the database table "PhysicalInventory".</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <returns>A clsDrPhysicalInventory row if one exists, or Nothing otherwise.</returns>
	''' <remarks>This is designed to be used when you know there's only 1 record in the table (or if only 1 record in the table
	''' meets your criteria).  If no records are found it returns Nothing.</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrPhysicalInventory
		Dim drRow As clsDrPhysicalInventory = Nothing

		Try

			' There is no WHERE or ORDER BY, so when the table holds more than one row, which one
			' comes first is up to the server and can differ between calls.
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPhysicalInventory
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' DirectCast throws InvalidCastException if the row isn't a
							' clsDrPhysicalInventory. That exception is wrapped like any other
							' failure.
							drRow = DirectCast(dtTable.Rows(0), clsDrPhysicalInventory)
						End If
					End Using

				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try


		' Nothing means the table had no rows. No exception is raised for an empty result.
		Return drRow
	End Function


	''' <summary>Retrieves the first record from the database table "PhysicalInventory" where the given fields match the given values.</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="aspParams">Fields and values to match as WHERE condition.</param>
	''' <returns>A clsDrPhysicalInventory row if one exists, or Nothing otherwise.</returns>
	''' <remarks>Does use full string comparison rather than LIKE operator.</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrPhysicalInventory
		Dim drRow As clsDrPhysicalInventory = Nothing

		Try

			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Matching here is always "=", even for strings, so '%' and '_' in a value are
				' compared as literal characters rather than as wildcards.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]" & _
				If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray(), " AND "), "")
			
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPhysicalInventory
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drRow = DirectCast(dtTable.Rows(0), clsDrPhysicalInventory)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

		' Nothing means no row matched all the given values. With no parameters it is the first
		' row of the whole table, in server order.
		Return drRow
	End Function


	''' <summary>Retrieves the first record from the database table "PhysicalInventory" where the given fields match the given values.</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="aspParams">Fields and values to match as WHERE condition.</param>
	''' <returns>A clsDrPhysicalInventory row if one exists, or Nothing otherwise.</returns>
	''' <remarks>Only rows that have the given values in the given fields will be returned. String values are matched with the LIKE operator.</remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrPhysicalInventory
		Dim drRow As clsDrPhysicalInventory = Nothing

		Try

			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]" & _
				If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray(), " AND "), "")
			
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPhysicalInventory
						sdaAdapter.Fill(dtTable)
						' When several rows match the patterns, only the first is returned, and
						' without an ORDER BY which row that is isn't fixed.
						If dtTable.Rows.Count > 0 Then
							drRow = DirectCast(dtTable.Rows(0), clsDrPhysicalInventory)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

		Return drRow
	End Function


	''' <summary>Retrieves a single record from the database table "PhysicalInventory".</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="intID">The value to match for field "ID".</param>
	''' <returns>A Physical Inventory row if one exists, or Nothing otherwise.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrPhysicalInventory
		Dim drRow As clsDrPhysicalInventory = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument, matching the
				' integer comparison against [ID].
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPhysicalInventory
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drRow = DirectCast(dtTable.Rows(0), clsDrPhysicalInventory)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

		Return drRow
	End Function


	''' <summary>Retrieves all records from the database table "PhysicalInventory".</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <returns>A clsDtPhysicalInventory containing all the records in the table.</returns>
	''' <remarks>Any or all parameters can be left empty (or Nothing) if not required.</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtPhysicalInventory

		Try

			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' The table is returned, so it isn't in a Using block. Disposing it is left to
					' the caller.
					Dim dtTable As New clsDtPhysicalInventory
					' When nothing is read, the result is an empty table, not Nothing.
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>Retrieves all records from the database table "PhysicalInventory", sorted as requested.</summary>
	''' <param name="strOrderBy">How the records should be sorted. (SQL ORDER BY clause).</param>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <returns>A clsDtPhysicalInventory containing all the records in the table.</returns>
	''' <remarks>Any or all parameters can be left empty (or Nothing) if not required.</remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtPhysicalInventory

		Try

			' strOrderBy goes into the statement exactly as given and must be a valid ORDER BY
			' list over the selected columns, e.g. "[OpenTime] DESC, [ID]". An empty or Nothing
			' value leaves a bare "ORDER BY", which the server rejects with a syntax error. That
			' surfaces here as the wrapped ApplicationException.
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtPhysicalInventory
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>Retrieves all records from the database table "PhysicalInventory" where the given fields match the given values.</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="aspParams">Fields and values to match as WHERE condition.</param>
	''' <returns>A clsDtPhysicalInventory containing all the records from the table that match the conditions supplied.</returns>
	''' <remarks>Any or all parameters can be left empty (or Nothing) if not required.
	''' Only rows that exactly match all given field values will be returned — there is no pattern matching with wildcards and LIKE.</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory

		Try

			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]" & _
				If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray(), " AND "), "")
			
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtPhysicalInventory
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>Retrieves all records from the database table "PhysicalInventory" where the given fields match the given values, sorted as requested.</summary>
	''' <param name="strOrderBy">How the records should be sorted. (SQL ORDER BY clause).</param>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="aspParams">Fields and values to match as WHERE condition.</param>
	''' <returns>A clsDtPhysicalInventory containing all the records from the table that match the conditions supplied.</returns>
	''' <remarks>Any or all parameters can be left empty (or Nothing) if not required.
	''' Only rows that exactly match all given field values will be returned — there is no pattern matching with wildcards and LIKE.</remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory

		Try

			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]" & _
				If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray(), " AND "), "")
			
			' ORDER BY has to come after the WHERE clause, so it is appended only once the
			' conditions are in place.
			strSQL = strSQL & " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtPhysicalInventory
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>Retrieves all records from the database table "PhysicalInventory" where the given fields match the given values.</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="aspParams">Fields and values to match as WHERE condition.</param>
	''' <returns>A clsDtPhysicalInventory containing all the records from the table that match the conditions supplied.</returns>
	''' <remarks>Any or all parameters can be left empty (or Nothing) if not required.
	''' Only records that have values LIKE those supplied in the given fields will be returned.</remarks>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory

		Try

			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' A string without '%' or '_' behaves much like an exact match. With
					' wildcards, "A%" matches every value starting with "A".
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]" & _
				If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray(), " AND "), "")
			
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtPhysicalInventory
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>Retrieves all records from the database table "PhysicalInventory" where the given fields match the given values, sorted as requested.</summary>
	''' <param name="strOrderBy">How the records should be sorted. (SQL ORDER BY clause).</param>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="aspParams">Fields and values to match as WHERE condition.</param>
	''' <returns>A clsDtPhysicalInventory containing all the records from the table that match the conditions supplied.</returns>
	''' <remarks>Any or all parameters can be left empty (or Nothing) if not required.
	''' Only records that have values LIKE those supplied in the given fields will be returned.</remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory

		Try

			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]" & _
				If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray(), " AND "), "")
			
			' ORDER BY has to come after the WHERE clause, so it is appended only once the
			' conditions are in place.
			strSQL = strSQL & " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtPhysicalInventory
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>Retrieves the records from the database table "PhysicalInventory" with the given ID.</summary>
	''' <param name="scConnection">An open SQLConnection for the database.</param>
	''' <param name="stTransaction">An SQLTransaction to use, or Nothing if no transaction is desired.</param>
	''' <param name="intID">The value to match for field "ID".</param>
	''' <returns>A clsDtPhysicalInventory containing the matching records.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtPhysicalInventory

		Try

			Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' The result holds every row whose ID equals intID. It is empty if there are none,
				' not Nothing.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtPhysicalInventory
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)

		End Try

	End Function


#End Region

End Class
