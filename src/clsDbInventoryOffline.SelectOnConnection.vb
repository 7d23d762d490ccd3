#Region " Imports "

Option Explicit On
Option Strict On
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Threading


#End Region


Partial Friend NotInheritable Class clsDbInventoryOffline

#Region " GetDataRow "

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets the first populated Data Row.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDrInventoryOffline
		' Declare Variables
		Dim drRow As clsDrInventoryOffline = Nothing

		' Fill opens the connection when it is closed and closes it again afterwards, while a
		' connection the caller has already opened is left open. Without an ORDER BY the server
		' decides which row comes first, so repeated calls may return different records.
		Try
			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					Using dtData As New clsDtInventoryOffline
						' Fill the data table
						sdaAdapter.Fill(dtData)

						' Check the number of rows
						If dtData.Rows.Count > 0 Then
							' Set the data row
							drRow = DirectCast(dtData.Rows(0), clsDrInventoryOffline)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			' Every failure reaches callers as an ApplicationException with the original kept as
			' InnerException. This includes a timeout after the 15 second limit, and a cast
			' failure when the table does not create clsDrInventoryOffline rows. The
			' ThreadAbortException clause must stay above this one so that an abort is passed on
			' as itself rather than wrapped.
			Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		' Nothing means the table has no rows. The returned row stays linked to its table, and its
		' values can still be read after the Using block has disposed that table.
		Return drRow
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated Data Row by the specified criteria.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="aspParams">An array of SQL Parameters.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDrInventoryOffline
		' Declare Variables
		Dim drRow As clsDrInventoryOffline = Nothing

		' Each parameter name doubles as a column name. For example, "@StoreID" and "@ItemID"
		' build " WHERE [StoreID] = @StoreID AND [ItemID] = @ItemID". Trim removes "@" from both
		' ends, so the rest of the name must match a column exactly. With no parameters the WHERE
		' clause is left off, and the first row of the whole table is returned.
		Try
			' Holds one condition per parameter, in the order the parameters were passed.
			Dim alstKeys As New List(Of String)

			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Check for params
			For Each spParam As SqlParameter In aspParams
				' Check for proper parameter declaration
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Add to array list
				alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Check for parameters
			If (alstKeys.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", alstKeys.ToArray)

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add keys as parameters
				scmdSelect.Parameters.AddRange(aspParams)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					Using dtData As New clsDtInventoryOffline
						' Fill the data table
						sdaAdapter.Fill(dtData)

						' Check the number of rows
						If dtData.Rows.Count > 0 Then
							' Set the data row
							drRow = DirectCast(dtData.Rows(0), clsDrInventoryOffline)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			' Callers must pass new SqlParameter objects on each call. AddRange attaches them to
			' this command, and a parameter already held by another collection is rejected with an
			' ArgumentException, which is wrapped here.
			Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		' Nothing when no row matches every condition.
		Return drRow
	End Function


	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated Data Row by the specified criteria.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="aspParams">An array of SQL Parameters.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDrInventoryOffline
		' Declare Variables
		Dim drRow As clsDrInventoryOffline = Nothing

		' String values are compared with LIKE, so the caller supplies any % or _ wildcards. For
		' example, "@Comment" set to "%damaged%" matches any comment containing that word. Every
		' other value, including Nothing and DBNull.Value, uses =, and = against NULL matches no
		' rows.
		Try
			Dim alstKeys As New List(Of String)

			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Check for params
			For Each spParam As SqlParameter In aspParams
				' Check for proper parameter declaration
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Use LIKE comparison for string params
				If TypeOf (spParam.Value) Is String Then
					' Add to array list
					alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Add to array list
					alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Check for parameters
			If (alstKeys.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", alstKeys.ToArray)

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add keys as parameters
				scmdSelect.Parameters.AddRange(aspParams)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					Using dtData As New clsDtInventoryOffline
						' Fill the data table
						sdaAdapter.Fill(dtData)

						' Check the number of rows
						If dtData.Rows.Count > 0 Then
							' Set the data row
							drRow = DirectCast(dtData.Rows(0), clsDrInventoryOffline)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		' Nothing when no row satisfies the filter.
		Return drRow
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated Data Row by primary key.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="intID">ID.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDrInventoryOffline
		' Declare Variables
		Dim drRow As clsDrInventoryOffline = Nothing

		' AddWithValue sends intID as an int. An ID with no record returns Nothing rather than
		' raising an error.
		Try
			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline] " _
			 & "WHERE [ID] = @ID"

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add primary key parameters
				scmdSelect.Parameters.AddWithValue("@ID", intID)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					Using dtData As New clsDtInventoryOffline
						' Fill the data table
						sdaAdapter.Fill(dtData)

						' Check the number of rows
						If dtData.Rows.Count > 0 Then
							' Set the data row
							drRow = DirectCast(dtData.Rows(0), clsDrInventoryOffline)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		Return drRow
	End Function

#End Region

#Region " GetDataTable "

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		' The whole table is read in one query. The caller owns the returned table and disposes
		' it.
		Try
			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		' An empty table when InventoryOffline has no rows. A failed Fill throws instead of
		' returning a partly loaded table.
		Return dtData
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable.
	''' </summary>
	''' <param name="strOrderBy">Field to order results by.</param>
	''' <param name="scConnection">The SQL Connection.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		' strOrderBy is placed into the statement as written, so it must be a valid ORDER BY list
		' over these columns, such as "[Date] DESC, [ID]". An empty string leaves "ORDER BY" with
		' nothing after it, and the query fails with an ApplicationException.
		Try
			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline] ORDER BY " & strOrderBy

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable by the specified criteria.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="aspParams">An array of SQL parameters.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		Try
			' Every parameter is compared with =, so string values must match exactly, and % or _
			' in them are ordinary characters. A parameter created without a name has an empty
			' ParameterName and fails the "@" check below.
			Dim alstKeys As New List(Of String)

			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Check for params
			For Each spParam As SqlParameter In aspParams
				' Check for proper parameter declaration
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Add to array list
				alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Check for parameters
			If (alstKeys.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", alstKeys.ToArray)

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add params
				scmdSelect.Parameters.AddRange(aspParams)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		' An empty table, never Nothing, when no row matches.
		Return dtData
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable by the specified criteria.
	''' </summary>
	''' <param name="strOrderBy">Field to order results by.</param>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="aspParams">An array of SQL parameters.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		' The WHERE clause must be built before ORDER BY is added, because SQL Server requires
		' ORDER BY last. For example, "@StoreID" with "[Date]" gives "... WHERE [StoreID] =
		' @StoreID ORDER BY [Date]".
		Try
			Dim alstKeys As New List(Of String)

			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Check for params
			For Each spParam As SqlParameter In aspParams
				' Check for proper parameter declaration
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Add to array list
				alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Check for parameters
			If (alstKeys.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", alstKeys.ToArray)

			' Add order by
			strSQL &= " ORDER BY " & strOrderBy

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add params
				scmdSelect.Parameters.AddRange(aspParams)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable by the specified criteria.
	''' Uses Like for string compares.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="aspParams">An array of SQL parameters.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		' Same rules as GetDataRowLike: LIKE for string values, = for all others, and AND between
		' conditions. An empty table is returned when nothing matches.
		Try
			Dim alstKeys As New List(Of String)

			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Check for params
			For Each spParam As SqlParameter In aspParams
				' Check for proper parameter declaration
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Use LIKE comparison for string params
				If TypeOf (spParam.Value) Is String Then
					' Add to array list
					alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Add to array list
					alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Check for parameters
			If (alstKeys.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", alstKeys.ToArray)

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add params
				scmdSelect.Parameters.AddRange(aspParams)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable by the specified criteria.
	''' Uses Like for string compares.
	''' </summary>
	''' <param name="strOrderBy">Field to order results by.</param>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="aspParams">An array of SQL parameters.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		' Combines the LIKE filter with strOrderBy, which is appended after the WHERE clause
		' exactly as passed.
		Try
			Dim alstKeys As New List(Of String)

			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Check for params
			For Each spParam As SqlParameter In aspParams
				' Check for proper parameter declaration
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Use LIKE comparison for string params
				If TypeOf (spParam.Value) Is String Then
					' Add to array list
					alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Add to array list
					alstKeys.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Check for parameters
			If (alstKeys.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", alstKeys.ToArray)

			' Add order by
			strSQL &= " ORDER BY " & strOrderBy

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add params
				scmdSelect.Parameters.AddRange(aspParams)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable by primary key.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="intID">ID.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		' The result holds only the rows whose ID equals intID. An unknown ID gives an empty
		' table.
		Try
			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline] " _
			 & "WHERE [ID] = @ID"

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add primary key parameters
				scmdSelect.Parameters.AddWithValue("@ID", intID)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataTable by primary key.
	''' </summary>
	''' <param name="strOrderBy">Field to order results by.</param>
	''' <param name="scConnection">The SQL Connection.</param>
	''' <param name="intID">ID.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDtInventoryOffline
		' Declare Variables
		Dim dtData As clsDtInventoryOffline

		' The sort applies only among rows sharing this ID. strOrderBy follows the same rules as
		' in the other Sort methods.
		Try
			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline] " _
			 & "WHERE [ID] = @ID" _
			 & " ORDER BY " & strOrderBy

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Add primary key parameters
				scmdSelect.Parameters.AddWithValue("@ID", intID)

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data table
					dtData = New clsDtInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

#End Region

#Region " GetDataSet "

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' Gets a populated DataSet.
	''' </summary>
	''' <param name="scConnection">The SQL Connection.</param>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDsInventoryOffline
		' Declare Variables
		Dim dsData As clsDsInventoryOffline

		' The table name passed to Fill must match the table inside clsDsInventoryOffline so that
		' the rows load into that typed table. A different name would make Fill add a separate,
		' untyped table instead.
		Try
			' Create the command string
			Dim strSQL As String = "" _
			 & "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " _
			 & "FROM [InventoryOffline]"

			' Create the command object
			Using scmdSelect As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmdSelect.CommandTimeout = 15

				' Create the data adapter
				Using sdaAdapter As New SqlDataAdapter(scmdSelect)
					' Create the data set
					dsData = New clsDsInventoryOffline

					' Fill the data table
					sdaAdapter.Fill(dsData, "InventoryOffline")
				End Using
			End Using

		Catch ex As ThreadAbortException
			' Rethrow exception
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from " _
			 & "table ""InventoryOffline"": " & ex.Message, ex)

		End Try

		' Returned even when the table is empty. The caller owns and disposes the data set.
		Return dsData
	End Function

#End Region

End Class
