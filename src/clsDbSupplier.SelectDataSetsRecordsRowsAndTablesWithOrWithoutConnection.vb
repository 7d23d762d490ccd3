Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend Class clsDbSupplier

#Region " Public Shared Methods "

#Region " GetDataSet Methods "

#Region " Get All "

	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves data from the database based on the given search parameters.
	'''  </summary>
	'''  <param name="strOrderBy">Values by which to sort data</param>
	'''  <param name="intID">Value to search for</param>
	'''  <returns>
	'''  A new dataset containing the retrieved data.
	'''  </returns>
	'''  <remarks>
	''' This method can be used to retrieve records from the table.
	'''  </remarks>
	' **********************************************************************************
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal intID As Integer) As clsDsSupplier
		Dim dsData As clsDsSupplier = Nothing

		' This Try also covers the sort check, so callers receive a bad expression as an
		' ApplicationException with the ArgumentException as its inner exception, not as a bare
		' ArgumentException.
		Try
			' check sort expression
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
				' Only word characters, square brackets, dots, whitespace and commas are allowed.
				' "[SupplierName] DESC, [ID]" passes; anything with a semicolon, quote,
				' parenthesis or hyphen fails. An empty string fails because at least one
				' character is required, and Nothing makes Regex throw an ArgumentNullException.
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If

			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier] WHERE [ID] = @ID" & " " & _
			   "ORDER BY " & strOrderBy

			' create the connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' Because the connection is opened here, Fill leaves it open, and the Using block
				' closes it even when Fill throws.
				scConnection.Open()

				' create the command
				Using scCommand As New SqlCommand(strSelect, scConnection)

					' set command timeout
					scCommand.CommandTimeout = 15

					' set parameters
					scCommand.Parameters.AddWithValue("@ID", intID)

					' create the data adapter with the given connection
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' data set, with tables
						dsData = New clsDsSupplier

						' fill table
						sdaAdapter.Fill(dsData, "Supplier")
					End Using
				End Using

				' close connection
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' This is rethrown as is so the general handler below does not turn a thread abort
			' into an ApplicationException.
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataSet: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		' This line is reached only when no exception occurred, so success never returns Nothing;
		' an ID with no row gives an empty "Supplier" table.
		Return dsData

	End Function

#End Region

#Region " Get Record "

	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves data from the database based on the given search parameters.
	'''  </summary>
	'''  <param name="intID">Value to search for</param>
	'''  <returns>
	'''  A new dataset containing the retrieved data.
	'''  </returns>
	'''  <remarks>
	''' This method can be used to retrieve records from the table by the primary key.
	'''  </remarks>
	' **********************************************************************************
	Friend Overloads Shared Function GetRecord( _
	 ByVal intID As Integer) As clsDsSupplier
		' The ID is passed as a parameter and AddWithValue types it from the Integer, so no value
		' can change the query text.
		Dim dsData As clsDsSupplier = Nothing

		Try
			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier] WHERE [ID] = @ID"

			' create the connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' The command below allows 15 seconds, not the default 30. A slower query fails
				' with a timeout SqlException, which the handler wraps.
				scConnection.Open()

				' create the command
				Using scCommand As New SqlCommand(strSelect, scConnection)

					' set command timeout
					scCommand.CommandTimeout = 15

					' set parameters
					scCommand.Parameters.AddWithValue("@ID", intID)

					' create the data adapter with the given connection
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' data set, with tables
						dsData = New clsDsSupplier

						' fill table
						sdaAdapter.Fill(dsData, "Supplier")
					End Using
				End Using

				' close connection
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetRecord: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		' This line is reached only on success. A missing ID gives an empty table, not Nothing.
		Return dsData

	End Function

	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves data from the database based on the given search parameters.
	'''  </summary>
	'''  <param name="aspParams">A variable list of parameters to search under</param>
	'''  <returns>
	'''  A new dataset containing the retrieved data.
	'''  </returns>
	'''  <remarks>
	''' This method can be used to retrieve records from the table. Search parameters must be 
	''' provided using the <c>aspParams</c> parameter.
	'''  </remarks>
	' **********************************************************************************
	Friend Overloads Shared Function GetRecord(ByVal ParamArray aspParams() _
	 As SqlParameter) As clsDsSupplier
		' The name of each SqlParameter, minus its "@", becomes the column name. For example,
		' "@SupplierName" with value "Acme" gives "WHERE [SupplierName] = @SupplierName". The
		' parameter objects are added to this call's command, and an SqlParameter can belong to
		' only one command's collection, so pass new parameter objects on every call.
		Dim dsData As clsDsSupplier = Nothing

		Try
			' Conditions are joined with AND, so a row must match every parameter. With no
			' parameters, no WHERE is added and every row is returned. An explicit Nothing instead
			' of an array fails in the loop and is wrapped like any other error.
			Dim alWhere As New List(Of String)
			Dim spParam As SqlParameter

			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]"

			' check for parameters
			For Each spParam In aspParams

				' check parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					' The names are checked before the connection is opened, so one bad name stops
					' the query before it reaches the server. The catch below wraps this exception
					' as well.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)
				End If

				' add to WHERE clause
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
				 spParam.ParameterName)

			Next

			' check for parameters
			If alWhere.Count > 0 Then

				' add to search query
				strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			End If

			' create the connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' create the command
				Using scCommand As New SqlCommand(strSelect, scConnection)

					' set command timeout
					scCommand.CommandTimeout = 15

					' add parameters
					scCommand.Parameters.AddRange(aspParams)

					' create the data adapter with the given connection
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' data set, with tables
						dsData = New clsDsSupplier

						' fill table
						sdaAdapter.Fill(dsData, "Supplier")
					End Using
				End Using

				' close connection
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetRecord: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		' When the dataset comes back empty, no row matched every parameter. Errors never reach
		' this line.
		Return dsData

	End Function

	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves data from the database based on the given search parameters
	''' using "LIKE".
	'''  </summary>
	'''  <param name="aspParams">A variable list of parameters to search under</param>
	'''  <returns>
	'''  A new dataset containing the retrieved data.
	'''  </returns>
	'''  <remarks>
	''' This method can be used to retrieve records from the table. Search parameters must be 
	''' provided using the <c>aspParams</c> parameter. Parameters of type <c>string</c> are 
	''' evaluated using "LIKE" instead of "=". The wildcard for "LIKE" is "%".
	'''  </remarks>
	' **********************************************************************************
	Friend Overloads Shared Function GetRecordLike(ByVal ParamArray aspParams() _
	 As SqlParameter) As clsDsSupplier
		' This uses the same column-from-name rule as GetRecord. The parameter objects are
		' attached to this call's command, so pass new objects each time.
		Dim dsData As clsDsSupplier = Nothing

		Try
			' Two parameters with the same name are not merged; each adds its own condition and is
			' attached to the command again.
			Dim alWhere As New List(Of String)
			Dim spParam As SqlParameter

			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]"

			' check for parameters
			For Each spParam In aspParams

				' check parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)
				End If

				' Only values whose runtime type is String get LIKE; DBNull, SqlString, numbers
				' and dates get "=". The caller supplies the wildcards, so "Acme%" matches "Acme
				' Pty". A value with no "%" still treats "_" and "[" as pattern characters.
				If TypeOf spParam.Value Is String Then
					' add to WHERE clause
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					' add to WHERE clause
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If

			Next

			' check for parameters
			If alWhere.Count > 0 Then

				' add to search query
				strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			End If

			' create the connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' The WHERE clause is fully built before the connection is opened, so a bad name
				' never opens a connection.
				scConnection.Open()

				' create the command
				Using scCommand As New SqlCommand(strSelect, scConnection)

					' set command timeout
					scCommand.CommandTimeout = 15

					' add parameters
					scCommand.Parameters.AddRange(aspParams)

					' create the data adapter with the given connection
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' data set, with tables
						dsData = New clsDsSupplier

						' fill table
						sdaAdapter.Fill(dsData, "Supplier")
					End Using
				End Using

				' close connection
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetRecord: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		Return dsData

	End Function

#End Region

#End Region

#Region " GetDataRow Methods "

	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves a single row from the database.
	'''  </summary>
	'''  <param name="scConnection">Connection to use</param>
	'''  <returns>
	''' A <c>System.Data.DataRow</c> object it a record was found; <c>Nothing</c> otherwise.
	'''  </returns>
	'''  <remarks>
	''' This method can be used to retrieve the first record from the table.
	'''  </remarks>
	' **********************************************************************************
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection) As clsDbSupplier.clsDrSupplier
		' The caller owns scConnection and it is not disposed here. Fill opens it if it is closed
		' and closes it again afterwards, so it is left in the state it was passed in.
		Dim drRow As clsDbSupplier.clsDrSupplier = Nothing

		' With no WHERE and no ORDER BY, which row comes first is up to the server, so don't rely
		' on it being any particular supplier.
		Try
			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]"

			' create the command
			Using scCommand As New SqlCommand(strSelect, scConnection)

				' set command timeout
				scCommand.CommandTimeout = 15

				' create the data adapter with the given connection
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' data table
					Using dtTable As New clsDbSupplier.clsDtSupplier
						' fill table
						sdaAdapter.Fill(dtTable)

						' if a record was found
						If dtTable.Rows.Count > 0 Then
							' return the first row
							drRow = DirectCast(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataRow: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		Return drRow

	End Function
	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves a single row from the database.
	'''  </summary>
	'''  <param name="scConnection">Connection to use</param>
	'''  <param name="aspParams">Search parameters</param>
	'''  <returns>
	''' A <c>System.Data.DataRow</c> object it a record was found; <c>Nothing</c> otherwise.
	'''  </returns>
	'''  <remarks>
	''' This method can be used to retrieve a record from the table by the given parameters
	''' provided in <c>aspParams</c>.
	'''  </remarks>
	' **********************************************************************************
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() _
	  As SqlParameter) As clsDbSupplier.clsDrSupplier
		' This works like GetDataRow(scConnection) but filters first. With no parameters it
		' returns the first row of the whole table. With several matches, which one comes back is
		' not fixed.
		Dim drRow As clsDbSupplier.clsDrSupplier = Nothing

		Try
			' A DBNull value produces "[Col] = @Col", which does not match NULL columns under the
			' default ANSI_NULLS setting.
			Dim alWhere As New List(Of String)
			Dim spParam As SqlParameter

			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]"

			' check for parameters
			For Each spParam In aspParams

				' check parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)
				End If

				' add to WHERE clause
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
				 spParam.ParameterName)

			Next

			' check for parameters
			If alWhere.Count > 0 Then

				' add to search query
				strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			End If

			' create the command
			Using scCommand As New SqlCommand(strSelect, scConnection)

				' set command timeout
				scCommand.CommandTimeout = 15

				' add parameters
				scCommand.Parameters.AddRange(aspParams)

				' create the data adapter with the given connection
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' data table
					Using dtTable As New clsDbSupplier.clsDtSupplier
						' fill table
						sdaAdapter.Fill(dtTable)

						' if a record was found
						If dtTable.Rows.Count > 0 Then
							' return the first row
							drRow = DirectCast(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' Rethrown unwrapped, matching every other method in this class.
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataRow: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		' Returns Nothing when no row matched. A query or name error throws instead, so Nothing
		' always means no match.
		Return drRow

	End Function
	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves a single row from the database.
	'''  </summary>
	'''  <param name="scConnection">Connection to use</param>
	'''  <param name="aspParams">Search parameters</param>
	'''  <returns>
	''' A <c>System.Data.DataRow</c> object it a record was found; <c>Nothing</c> otherwise.
	'''  </returns>
	'''  <remarks>
	''' This method can be used to retrieve a record from the table by the given parameters
	''' provided in <c>aspParams</c>. Parameters of type <c>string</c> are 
	''' evaluated using "LIKE" instead of "=". The wildcard for "LIKE" is "%".
	'''  </remarks>
	' **********************************************************************************
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() _
	  As SqlParameter) As clsDbSupplier.clsDrSupplier
		' String values use LIKE and all other values use "=", as in GetRecordLike. The caller's
		' connection is used and left in the state it was passed in.
		Dim drRow As clsDbSupplier.clsDrSupplier = Nothing

		Try
			Dim alWhere As New List(Of String)
			Dim spParam As SqlParameter

			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]"

			' check for parameters
			For Each spParam In aspParams

				' check parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)
				End If

				' "%" and "_" inside a String value act as wildcards here, while the same value in
				' GetDataRow is compared exactly.
				If TypeOf spParam.Value Is String Then
					' add to WHERE clause
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					' add to WHERE clause
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If

			Next

			' check for parameters
			If alWhere.Count > 0 Then

				' add to search query
				strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			End If

			' create the command
			Using scCommand As New SqlCommand(strSelect, scConnection)

				' set command timeout
				scCommand.CommandTimeout = 15

				' add parameters
				scCommand.Parameters.AddRange(aspParams)

				' create the data adapter with the given connection
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' data table
					Using dtTable As New clsDbSupplier.clsDtSupplier
						' fill table
						sdaAdapter.Fill(dtTable)

						' if a record was found
						If dtTable.Rows.Count > 0 Then
							' return the first row
							drRow = DirectCast(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataRow: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		Return drRow

	End Function

	' **********************************************************************************
	'''  <summary>
	''' Retrieves a single row from the database.
	'''  </summary>
	'''  <param name="scConnection">Connection to use</param>
	'''  <param name="intID">Value to search for</param>
	'''  <returns>
	''' A <c>System.Data.DataRow</c> object it a record was found; <c>Nothing</c> otherwise.
	'''  </returns>
	'''  <remarks></remarks>
	' **********************************************************************************
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, ByVal intID As Integer) _
	 As clsDbSupplier.clsDrSupplier
		' The ID is used as a parameter on the caller's connection. Fill opens and closes it only
		' if it was closed.
		Dim drRow As clsDbSupplier.clsDrSupplier = Nothing

		Try
			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier] WHERE [ID] = @ID"

			' create the command
			Using scCommand As New SqlCommand(strSelect, scConnection)

				' set command timeout
				scCommand.CommandTimeout = 15

				' set parameters
				scCommand.Parameters.AddWithValue("@ID", intID)

				' create the data adapter with the given connection
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' data table
					Using dtTable As New clsDbSupplier.clsDtSupplier
						' fill table
						sdaAdapter.Fill(dtTable)

						' if a record was found
						If dtTable.Rows.Count > 0 Then
							' return the first row
							drRow = DirectCast(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataRow: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		' Returns Nothing when no supplier has this ID.
		Return drRow

	End Function

#End Region

#Region " GetDataTable Methods "

	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves a data table from the database.
	'''  </summary>
	''' <param name="scConnection">Connection to use</param>
	'''  <returns>Table object containing the retrieved records.</returns>
	'''  <remarks>
	''' This method can be used to retrieve all records from the table.
	'''  </remarks>
	' **********************************************************************************
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection) As clsDbSupplier.clsDtSupplier
		' Returns every supplier row. The caller's connection is not disposed and keeps its open
		' or closed state.
		Dim dtTable As clsDbSupplier.clsDtSupplier = Nothing

		Try
			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]"

			' create the command
			Using scCommand As New SqlCommand(strSelect, scConnection)

				' set command timeout
				scCommand.CommandTimeout = 15

				' create the data adapter with the given connection
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' data table
					dtTable = New clsDbSupplier.clsDtSupplier

					' fill table
					sdaAdapter.Fill(dtTable)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataTable: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		' On success the result is a table and never Nothing; an empty Supplier table gives zero
		' rows.
		Return dtTable

	End Function
	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves a data table from the database.
	'''  </summary>
	''' <param name="scConnection">Connection to use</param>
	'''  <param name="strOrderBy">Values by which to sort data</param>
	'''  <returns>Table object containing the retrieved records.</returns>
	'''  <remarks>
	''' This method can be used to retrieve all records from the table, sorted by the given
	''' values.
	'''  </remarks>
	' **********************************************************************************
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, ByVal scConnection As SqlConnection) _
	 As clsDbSupplier.clsDtSupplier
		' The sort expression is joined straight into the SQL text, so it is checked first; its
		' columns must be ones SQL Server can sort on.
		Dim dtTable As clsDbSupplier.clsDtSupplier = Nothing

		Try
			' check sort expression
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
				' This exception is caught by the general handler below and reaches the caller
				' wrapped in an ApplicationException.
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If

			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]" & " " & _
			   "ORDER BY " & strOrderBy

			' create the command
			Using scCommand As New SqlCommand(strSelect, scConnection)

				' set command timeout
				scCommand.CommandTimeout = 15

				' create the data adapter with the given connection
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' data table
					dtTable = New clsDbSupplier.clsDtSupplier

					' fill table
					sdaAdapter.Fill(dtTable)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataTable: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		Return dtTable

	End Function
	' **********************************************************************************
	'''  <summary>
	''' Overloaded. Retrieves a data table from the database.
	'''  </summary>
	''' <param name="scConnection">Connection to use</param>
	'''  <param name="aspParams">Search parameters</param>
	'''  <returns>Table object containing the retrieved records.</returns>
	'''  <remarks>
	''' This method can be used retrieve records from the table by the given parameters 
	''' provided in <c>aspParams</c>.
	'''  </remarks>
	' **********************************************************************************
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDbSupplier.clsDtSupplier
		' Uses the same column-from-name rule and AND joining as GetRecord, but on the caller's
		' connection. Calling with only a connection selects the overload with no parameters,
		' which also returns every row.
		Dim dtTable As clsDbSupplier.clsDtSupplier = Nothing

		Try
			Dim alWhere As New List(Of String)
			Dim spParam As SqlParameter

			' get SQL query
			Dim strSelect As String = _
			 "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], " & _
			  "[ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], " & _
			  "[WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], " & _
			  "[CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
			  "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], " & _
			  "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], " & _
			  "[CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] " & _
			   "FROM [Supplier]"

			' check for parameters
			For Each spParam In aspParams

				' check parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					' "@" is required because the same name is used both as the placeholder and,
					' without the "@", as the column name.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)
				End If

				' add to WHERE clause
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
				 spParam.ParameterName)

			Next

			' check for parameters
			If alWhere.Count > 0 Then

				' add to search query
				strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			End If

			' create the command
			Using scCommand As New SqlCommand(strSelect, scConnection)

				' set command timeout
				scCommand.CommandTimeout = 15

				' add parameters
				scCommand.Parameters.AddRange(aspParams)

				' create the data adapter with the given connection
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' data table
					dtTable = New clsDbSupplier.clsDtSupplier

					' fill table
					sdaAdapter.Fill(dtTable)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' raise the exception
			Throw New ApplicationException( _
			 "clsDbSupplier.GetDataTable: Error retrieving data from table " & _
			  """Supplier"": " & _
			  ex.Message, ex)
		End Try

		' An empty table means no row matched every parameter. Failures throw before this point.
		Return dtTable

	End Function

#End Region

#End Region

End Class
