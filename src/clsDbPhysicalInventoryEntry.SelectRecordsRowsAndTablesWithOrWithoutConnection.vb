' Reads rows of the PhysicalInventoryEntry table through ADO.NET and returns them as a typed
' dataset, a typed table or the first typed row. Each query starts from the same fixed column
' list. Some variants add a WHERE clause built from the caller's SqlParameters, using each
' parameter name minus its '@' as the column name, and some add ORDER BY text checked against a
' pattern. GetRecordLike opens and closes its own connection from Settings.RmsConnectionString,
' while every other method runs on the connection the caller passes. Failures other than a thread
' abort come back wrapped in an ApplicationException that keeps the original as its inner
' exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry

#Region "GetRecordLike functions"

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves multiple records from the table
	''' </summary>
	''' <param name="aspParams">SqlParameters containing fields and data 
	''' to search for</param>
	''' <returns>
	''' 	Returns a strongly-typed object
	''' 	containing the requested records from "PhysicalInventoryEntry"
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Overloads Function GetRecordLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventoryEntry

		' Declared outside the Using blocks so the filled dataset can still be returned after the
		' connection has been disposed.
		Dim ds As clsDsPhysicalInventoryEntry

		Try

			'' Build the "WHERE" clause and the parameter list to send
			Dim arsFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

			' Each parameter adds one condition, and the conditions are joined with AND, so a row
			' must satisfy all of them; with no parameters nothing is added and every row of the
			' table is returned.
			For Each sp As SqlParameter In aspParams
				' The name is checked because the same text, minus '@', becomes the column name in
				' the SQL; this exception is raised inside the Try, so the caller receives it
				' wrapped by the outer catch.
				If sp.ParameterName.StartsWith("@") = False Then
					Throw (New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName))
				End If

				' special handling for LIKE search
				If TypeOf sp.Value Is String Then
					' String values are compared with LIKE, so any % or _ in the value acts as a
					' wildcard; for example "@BinLocation" with value "A%" gives "[BinLocation]
					' LIKE @BinLocation" and matches every bin starting with A. Trim removes '@'
					' from both ends of the name.
					arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					' Non-string values, such as an Integer passed as "@StoreID", get an exact
					' match: "[StoreID] = @StoreID".
					arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			' Two conditions become, for example, " WHERE [StoreID] = @StoreID AND [BinLocation]
			' LIKE @BinLocation", appended after the table name.
			If arsFields.Count > 0 Then
				strSql &= " WHERE " & Join(arsFields.ToArray, " AND ")
			End If

			' Unlike the other methods here, this one builds its own connection from
			' Settings.RmsConnectionString, so callers need not supply or open one.
			Using scCon As New SqlConnection(Settings.RmsConnectionString)
				scCon.Open()
				Using scCmd As New SqlCommand(strSql, scCon)
					' CommandTimeout is in seconds; a query running longer than 15 seconds fails
					' and is reported through the catch below.
					scCmd.CommandTimeout = 15
					' The caller's own parameter objects are attached to this command and supply
					' the values for the placeholders written into the WHERE clause above.
					scCmd.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCmd)
						' Fill the DataSet.
						ds = New clsDsPhysicalInventoryEntry
						' The table name given here decides which table of the dataset receives
						' the rows.
						sdaAdapter.Fill(ds, "PhysicalInventoryEntry")
					End Using
				End Using
				scCon.Close()
			End Using
			Return ds

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so it is not wrapped like the other errors.
			Throw
		Catch ex As Exception
			' Every other failure, including the missing '@' check above, is wrapped with the
			' table name and the original message, and the original exception is kept as the inner
			' exception.
			Throw (New ApplicationException( _
			  "clsDbPhysicalInventoryEntry.GetRecord: " & _
			  "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			  ex.Message, ex))
		End Try

	End Function

#End Region

#Region "GetDataRow Functions"

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves a single dr from the table
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry.clsDrPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection _
	 ) As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry

		' Stays Nothing when the query returns no rows, which is how callers learn there was
		' nothing to read.
		Dim dr As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry = Nothing
		Dim strSql As String

		Try
			' There is no WHERE and no ORDER BY, so the whole table is read and only its first row
			' kept; SQL Server guarantees no row order without ORDER BY, so which row comes back
			' is not fixed.
			strSql = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"
			' The caller's connection is used as given; SqlDataAdapter.Fill opens it if it is
			' closed and closes it again afterwards, and it leaves an already open connection
			' open.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dt As New clsDtPhysicalInventoryEntry
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then
							' The cast relies on the typed table creating its rows as
							' clsDrPhysicalInventoryEntry; the returned row still belongs to the
							' table created in this Using block.
							dr = CType(dt.Rows(0), clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry)
						End If
						Return dr
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataRow: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves a single dr from the table, using the parameters supplied
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry.clsDrPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry

		' Nothing is returned when no row matches the conditions.
		Dim dr As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry = Nothing

		Try

			'' Build the "WHERE" clause and the parameter list to send
			Dim arsFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

			' The WHERE clause is built as in GetRecordLike, except that every value, strings
			' included, is matched with '=', so a string such as "A%" matches only that exact
			' text.
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw (New ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " & sp.ParameterName))
				End If
				' For example, "@PhysicalInventoryID" with value 7 adds "[PhysicalInventoryID] =
				' @PhysicalInventoryID".
				arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If arsFields.Count > 0 Then
				strSql &= " WHERE " & Join(arsFields.ToArray, " AND ")
			End If

			' Runs on the caller's connection; Fill opens a closed connection and returns it to
			' closed afterwards.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dt As New clsDtPhysicalInventoryEntry
						sdaAdapter.Fill(dt)
						' Only the first matching row is returned even when several rows satisfy
						' the conditions; the others stay in the table and are not passed back.
						If dt.Rows.Count > 0 Then
							dr = CType(dt.Rows(0), clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry)
						End If
						Return dr
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataRow: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves a single dr from the table, using the parameters supplied
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry.clsDrPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry

		Dim dr As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry = Nothing

		Try

			'' Build the "WHERE" clause and the parameter list to send
			Dim arsFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

			' Strings go through LIKE and other values through '=', as in GetRecordLike, but only
			' the first matching row comes back, and it is read on the caller's connection.
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw (New ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " & sp.ParameterName))
				End If
				' For example, "@ItemID" = 42 and "@BinLocation" = "B%" give " WHERE [ItemID] =
				' @ItemID AND [BinLocation] LIKE @BinLocation".
				If TypeOf sp.Value Is String Then
					arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If arsFields.Count > 0 Then
				strSql &= " WHERE " & Join(arsFields.ToArray, " AND ")
			End If

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dt As New clsDtPhysicalInventoryEntry
						sdaAdapter.Fill(dt)
						' With zero matches dr stays Nothing; otherwise the first row returned is
						' kept.
						If dt.Rows.Count > 0 Then
							dr = CType(dt.Rows(0), clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry)
						End If
						Return dr
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataRow: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves a single dr from the table
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry.clsDrPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection _
	 , ByVal intID As Integer) As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry

		Dim dr As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry = Nothing
		Dim strSql As String

		Try
			' The ID is the only filter and is sent as a parameter, so this overload needs no
			' parameter array; an ID with no row gives Nothing.
			strSql = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so the parameter is
				' sent as an int.
				scCmd.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dt As New clsDtPhysicalInventoryEntry
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then
							dr = CType(dt.Rows(0), clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry)
						End If
						Return dr
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataRow: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function
#End Region

#Region "GetDataTable Functions"

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves the table
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection _
	 ) As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		' Returned after the Using blocks end; only the command and the adapter are disposed, not
		' the table.
		Dim dt As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry
		Dim strSql As String

		Try
			' Reads every row of the table, with no filter and no order.
			strSql = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dt = New clsDtPhysicalInventoryEntry
					' Fill adds the rows to the new typed table; if the source table has no rows,
					' an empty table is returned rather than Nothing.
					sdaAdapter.Fill(dt)
				End Using
			End Using
			Return dt

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataTable: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves the table
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection) As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		Dim dt As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry
		Dim strSql As String

		Try
			' strOrderBy is pasted into the SQL instead of being sent as a parameter, so only a
			' comma list of plain, bracketed or dotted column names, each with an optional ASC or
			' DESC, may pass. For example, "[CountTime] DESC, [ID]" passes, while anything with
			' other words, quotes, parentheses, semicolons or dashes is refused.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase) Then
				' The refusal is raised inside the Try, so it reaches the caller wrapped by the
				' catch below.
				Throw (New ApplicationException("Invalid ORDER BY clause: " & strOrderBy))
			End If

			' The checked text follows ORDER BY directly, so it must hold only the column list
			' itself, without the words ORDER BY.
			strSql = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] ORDER BY " & strOrderBy
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dt = New clsDtPhysicalInventoryEntry
					sdaAdapter.Fill(dt)
				End Using
			End Using
			Return dt

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataTable: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves the table
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <param name="aspParams">SqlParameters containing fields and data to search for</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		Dim dt As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		Try

			'' Build the "WHERE" clause and the parameter list to send
			Dim arsFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

			' All conditions use '=' and are joined with AND; an empty parameter array returns the
			' whole table, the same as the connection-only overload.
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw (New ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " & sp.ParameterName))
				End If
				arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If arsFields.Count > 0 Then
				strSql &= " WHERE " & Join(arsFields.ToArray, " AND ")
			End If

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				' The names in the SQL text and the names in the parameter collection must agree,
				' which holds because the loop above builds the text from those same names.
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dt = New clsDtPhysicalInventoryEntry
					sdaAdapter.Fill(dt)
				End Using
			End Using
			Return dt

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataTable: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves the table
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <param name="aspParams">SqlParameters containing fields and data to search for</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		Dim dt As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		Try

			'' Build the "WHERE" clause and the parameter list to send
			Dim arsFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

			' Filtering works as in GetDataTable with parameters, and only '=' comparisons are
			' built here.
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw (New ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " & sp.ParameterName))
				End If
				arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If arsFields.Count > 0 Then
				strSql &= " WHERE " & Join(arsFields.ToArray, " AND ")
			End If

			' The same pattern as the other sort method applies: "PhysicalInventoryEntry.ItemID
			' asc, BinLocation" passes because ASC and DESC are matched without regard to case,
			' while "ItemID; SELECT 1" is refused.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase) Then
				Throw (New ApplicationException("Invalid ORDER BY clause: " & strOrderBy))
			End If

			' ORDER BY is appended after the WHERE clause built above, the order SQL requires; the
			' check runs first, so refused text never reaches the SQL.
			strSql &= " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dt = New clsDtPhysicalInventoryEntry
					sdaAdapter.Fill(dt)
				End Using
			End Using
			Return dt

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataTable: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	''' 	Retrieves the table
	''' </summary>
	''' <param name="scConnection">a SqlConnection to use for db access</param>
	''' <param name="aspParams">SqlParameters containing fields and data to search for</param>
	''' <returns>
	''' 	Returns a strongly-typed clsDtPhysicalInventoryEntry 
	''' </returns>
	''' <remarks>
	''' </remarks>
	''' ---------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		Dim dt As clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry

		Try

			'' Build the "WHERE" clause and the parameter list to send
			Dim arsFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

			' Uses the same LIKE-or-equal rule as GetDataRowLike, but returns every matching row
			' rather than just the first.
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw (New ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " & sp.ParameterName))
				End If
				' The choice depends on the runtime type of the value, not on the column: an
				' Integer passed for a text column still gets '=', and a string passed for any
				' column gets LIKE.
				If TypeOf sp.Value Is String Then
					arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					arsFields.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If arsFields.Count > 0 Then
				strSql &= " WHERE " & Join(arsFields.ToArray, " AND ")
			End If

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dt = New clsDtPhysicalInventoryEntry
					' The filled table is returned; no match gives an empty table, not Nothing.
					sdaAdapter.Fill(dt)
				End Using
			End Using
			Return dt

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw (New ApplicationException( _
			 "clsDbPhysicalInventoryEntry.GetDataTable: " & _
			 "Error retrieving data from table ""PhysicalInventoryEntry"": " & _
			 ex.Message, ex))
		End Try

	End Function

#End Region

End Class
