Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShipTo

	''' <summary>
	''' Rejects a sort order that contains anything but column names, brackets, commas, dots and spaces.
	''' </summary>
	''' <param name="strOrderBy">The sort order to check.</param>
	Private Shared Sub CheckOrderBy(strOrderBy As String)
		' Nothing passes this check, and so does an empty string. The pattern admits only letters,
		' digits, underscores, brackets, whitespace, commas and dots. So "[Name] DESC, City"
		' passes, while quotes, semicolons, dashes or parentheses throw before the text is pasted
		' into ORDER BY.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
	End Sub

#Region " GetDataTable "

	''' <summary>
	''' Retrieves all data for a table into a DataTable object.
	''' </summary>
	''' <param name="strOrderBy">The sort order for the table content.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none</param>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="aspParams">Parameter values applied to a WHERE clause using LIKE.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDtShipTo

		Try

			' The check runs inside the Try, so a rejected sort order reaches the caller wrapped
			' in a second ApplicationException that carries this method's message prefix.
			CheckOrderBy(strOrderBy)

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

			' Prepare WHERE clause if we have any parameters.
			Dim alstWhere As New List(Of String)
			Dim sp As SqlParameter

			' Build the SELECT command.
			For Each sp In aspParams
				' This is tested apart from the pattern below to give a clearer message. The
				' pattern alone would also reject a name without the leading @.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' The name becomes both the bracketed column name and the placeholder. Only word
				' characters may follow the @, so a ']' or a space cannot close the bracket early.
				' For "@City" the condition reads "[City] ... @City".
				If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
				' String values are matched with LIKE, so the caller supplies any % or _
				' wildcards; "Lon%" matches every value starting with "Lon". Values of any other
				' type, DBNull included, are compared with =.
				If TypeOf sp.Value Is String Then
					' Trim would strip @ from both ends, but the pattern above allows it only at
					' the start, so only the leading one is removed.
					alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			' With no parameters the WHERE clause is left out and every row is returned. Two
			' parameters give " WHERE [City] LIKE @City AND [StoreID] = @StoreID".
			If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			' The sort order goes after the WHERE clause, as SQL requires. A Nothing or empty sort
			' order passes CheckOrderBy but leaves a bare ORDER BY, which the server rejects, so
			' the call ends in an ApplicationException.
			strSQL &= " ORDER BY " & strOrderBy

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				' These are the caller's own SqlParameter objects, so their names must match the
				' placeholders built above. SqlClient lets a parameter belong to only one
				' collection, so callers pass new parameter objects on each call. Two parameters
				' with the same name declare the variable twice, and the server rejects the
				' command.
				sqlCmd.Parameters.AddRange(aspParams)

				' Init DataAdapter and DataTable.
				' The DataAdapter opens the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					' Fill leaves the table empty, not Nothing, when no row matches.
					Dim dt As New clsDtShipTo

					' Retrieve data.
					da.Fill(dt)

					' Retrieve data.
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so the handler below does not turn it into an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' Every other failure, including bad parameter names and SQL errors, reaches the
			' caller as ApplicationException, with the original exception kept in InnerException.
			Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves a single record for a table into a DataTable object.
	''' </summary>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none</param>
	''' <param name="intID">Parameter value ID</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtShipTo

		' An ID with no matching row gives an empty table, not an error.
		Try

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] WHERE [ID] = @ID"

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				' AddWithValue infers an int parameter from the Integer argument, matching the
				' [ID] = @ID comparison.
				sqlCmd.Parameters.AddWithValue("@ID", intID)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim dt As New clsDtShipTo

					' Retrieve data.
					da.Fill(dt)

					' Retrieve data.
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves a single record for a table into a DataTable object.
	''' </summary>
	''' <param name="strOrderBy">The sort order for the record</param>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <param name="intID">Parameter value ID</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtShipTo

		Try

			' The sort text is checked before it is concatenated into the statement below.
			CheckOrderBy(strOrderBy)

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddWithValue("@ID", intID)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim dt As New clsDtShipTo

					' Retrieve data.
					da.Fill(dt)

					' Retrieve data.
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " GetDataSet "

	''' <summary>
	''' Retrieves all data for a table into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsShipTo

		' There is no filter, so every row of ShipTo is loaded into memory.
		Try

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					' Fill(ds, "ShipTo") loads the rows into the dataset table named "ShipTo",
					' adding such a table if the dataset has none.
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves all data for a table into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="strOrderBy">The sort order for the table content.</param>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsShipTo

		Try

			' The sort text is checked before it is concatenated into the statement below.
			CheckOrderBy(strOrderBy)

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] ORDER BY " & strOrderBy

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves all data for a table into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="aspParams">Parameter values applied to a WHERE clause.</param>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsShipTo

		Try

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

			' Prepare WHERE clause if we have any parameters.
			Dim alstWhere As New List(Of String)
			Dim sp As SqlParameter

			' Build the SELECT command.
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
				' Unlike the LIKE variants, every value here is compared with =, so % and _ in a
				' string are matched literally.
				alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' No parameters means no WHERE clause, and all rows come back.
			If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves all data for a table into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="strOrderBy">The sort order for the table content.</param>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <param name="aspParams">Parameter values applied to a WHERE clause.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsShipTo

		Try

			' The sort text is checked before it is concatenated after the WHERE clause.
			CheckOrderBy(strOrderBy)

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

			' Prepare WHERE clause if we have any parameters.
			Dim alstWhere As New List(Of String)
			Dim sp As SqlParameter

			' Build the SELECT command.
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
				' Exact match only: strings are compared with =, so wildcard characters are taken
				' literally.
				alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' With no parameters the WHERE clause is omitted and all rows are sorted and returned.
			If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			' ORDER BY must follow the WHERE clause. A Nothing or empty sort order leaves a bare
			' ORDER BY that the server rejects.
			strSQL &= " ORDER BY " & strOrderBy

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				' The names in aspParams must match the placeholders built above, one object per
				' name.
				sqlCmd.Parameters.AddRange(aspParams)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves all data for a table into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="aspParams">Parameter values applied to a WHERE clause using LIKE.</param>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsShipTo

		Try

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

			' Prepare WHERE clause if we have any parameters.
			Dim alstWhere As New List(Of String)
			Dim sp As SqlParameter

			' Build the SELECT command.
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
				' Strings use LIKE with caller-supplied wildcards, and other types use =.
				If TypeOf sp.Value Is String Then
					alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			' With no parameters the WHERE clause is omitted and all rows are returned.
			If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				' The names in aspParams must match the placeholders built above, one object per
				' name.
				sqlCmd.Parameters.AddRange(aspParams)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves all data for a table into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="strOrderBy">The sort order for the table content.</param>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none</param>
	''' <param name="aspParams">Parameter values applied to a WHERE clause using LIKE.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsShipTo

		Try

			' The sort text is checked before it is concatenated after the WHERE clause.
			CheckOrderBy(strOrderBy)

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

			' Prepare WHERE clause if we have any parameters.
			Dim alstWhere As New List(Of String)
			Dim sp As SqlParameter

			' Build the SELECT command.
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
				' Strings use LIKE with caller-supplied wildcards, and other types use =.
				If TypeOf sp.Value Is String Then
					alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			' ORDER BY must follow the WHERE clause. A Nothing or empty sort order leaves a bare
			' ORDER BY that the server rejects.
			strSQL &= " ORDER BY " & strOrderBy

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves a record by ID into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <param name="intID">The ID of the record.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsShipTo

		Try

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] WHERE [ID] = @ID"

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				' AddWithValue infers an int parameter from the Integer argument.
				sqlCmd.Parameters.AddWithValue("@ID", intID)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " GetRecord "

	''' <summary>
	''' Retrieves a record by ID into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <param name="intID">The ID of the record.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsShipTo

		' This runs the same query as GetDataSet by ID. An unmatched ID leaves the "ShipTo" table
		' empty.
		Try

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] WHERE [ID] = @ID"

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				' AddWithValue infers an int parameter from the Integer argument.
				sqlCmd.Parameters.AddWithValue("@ID", intID)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves a record or records into a DataSet object and names the default table "ShipTo".
	''' </summary>
	''' <param name="scConnection">The database connection to use.</param>
	''' <param name="stTransaction">The database transaction to use, or null for none.</param>
	''' <param name="aspParams">Parameter values applied to a WHERE clause.</param>
	''' <exception cref="System.ApplicationException">Thrown when any type of error occurs.</exception>
	Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsShipTo

		Try

			' Init SQL statement string.
			Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

			' Prepare WHERE clause if we have any parameters.
			Dim alstWhere As New List(Of String)
			Dim sp As SqlParameter

			' Build the SELECT command.
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
				' Exact match only: strings are compared with =, so wildcard characters are taken
				' literally.
				alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' With no parameters the WHERE clause is omitted, and the dataset holds every row
			' despite the method name.
			If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")

			' Init command object.
			Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

				' Prepare command.
				sqlCmd.CommandTimeout = 15
				' The names in aspParams must match the placeholders built above, one object per
				' name.
				sqlCmd.Parameters.AddRange(aspParams)

				' Init DataAdapter and DataTable.
				' The DataAdapter open the connection automatically if it is closed
				' and will close it again when finished.
				Using da As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsShipTo

					' Retrieve data.
					da.Fill(ds, "ShipTo")

					' Retrieve data.
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
