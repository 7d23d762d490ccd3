Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbCashier

#Region "GetRecordLike"
	''' <summary>Select all records from table "Cashier" into a DataSet. Records are filtered using a "LIKE" clause.</summary>
	''' <remarks>Use the parameter structure provided. 
	''' <example>Dim dsCashier As clsDsCashier = clsDbCashier.GetRecordLike(New SqlParameter("@Name", strNameFilter))</example></remarks>
	''' <param name="aspParams">SqlParameters used to filter the result set.</param>
	''' <returns>A DataSet containing the requested rows.</returns>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCashier
		' Opens its own connection from Settings.RmsConnectionString. Every other method here runs
		' on the connection the caller passes in.
		Dim dsCasheir As clsDsCashier

		Try
			Dim lstClauseParts As New Generic.List(Of String) 'Holds the portions of the WHERE clause that will be added when searching for the primary key.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlParameter In aspParams
				' Names are checked before any SQL runs. A name without "@" throws here, and the
				' outer Catch rewraps that as an ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				'If the parameter is a string, then use the LIKE keyword to filter the results.
				If TypeOf spParam.Value Is String Then
					' The parameter name doubles as the column name, so "@Name" with value "Jo%"
					' becomes "[Name] LIKE @Name" and matches names starting with "Jo". Wildcards
					' come only from the caller's value; a value without any matches like a plain
					' comparison.
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' A Nothing, DBNull or any non-string value is not a String, so it gets an
					' equality test instead of LIKE.
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstClauseParts.Count > 0 Then
				' Every clause is ANDed. Example: "@StoreID" = 3 and "@Name" = "A%" give " WHERE
				' [StoreID] = @StoreID AND [Name] LIKE @Name". With no parameters no WHERE is
				' added and every row is returned.
				strSQL &= " WHERE " & Join(lstClauseParts.ToArray(), " AND ")
			End If

			Using scDbCashier As New SqlConnection(Settings.RmsConnectionString)
				scDbCashier.Open()
				Using scCmd As New SqlCommand(strSQL, scDbCashier)
					' Fifteen seconds, half the SqlCommand default of 30.
					scCmd.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached, so none may already
					' belong to another command's Parameters collection.
					scCmd.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCmd)
						dsCasheir = New clsDsCashier
						' Fill loads the rows into the table named "Cashier", creating that table
						' if the dataset has none.
						sdaAdapter.Fill(dsCasheir, "Cashier")
					End Using
				End Using
				scDbCashier.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not wrapped in an ApplicationException like
			' other errors.
			Throw
		Catch ex As Exception
			' Any other failure, including the name check above, is rewrapped with the original
			' kept as InnerException.
			Throw New ApplicationException("clsDbCashier.GetRecord: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dsCasheir
	End Function
#End Region

#Region "GetDataRow"
	''' <summary>Retrieves a single record from table "Cashier" into a DataRow.</summary>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <returns>A DataRow populated with the requested values.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbCashier.clsDrCashier
		' Reads the whole table but returns only its first row.
		Dim drCashier As clsDbCashier.clsDrCashier = Nothing

		Try
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtCashier As New clsDtCashier
						' Fill opens the connection if it is closed and closes it again
						' afterwards; an already open connection is left open. The connection
						' stays the caller's to dispose.
						sdaAdapter.Fill(dtCashier)
						' No rows returns Nothing. With several rows only the first is kept, and
						' without ORDER BY the server decides which row that is.
						If Not (dtCashier.Rows.Count = 0) Then
							drCashier = DirectCast(dtCashier.Rows(0), clsDbCashier.clsDrCashier)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return drCashier
	End Function
	''' <summary>Retrieves a single record from table "Cashier" into a DataRow.</summary>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="aspParams">The SqlParameters to identify the records to be retrieved.</param>
	''' <returns>A DataRow populated with the requested values.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCashier.clsDrCashier
		' Returns the first row matching every parameter by equality.
		Dim drCashier As clsDbCashier.clsDrCashier = Nothing

		Try
			Dim lstClauseParts As New Generic.List(Of String) 'Holds the portions of the WHERE clause that will be added.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Every parameter is an exact match here, strings included, so "Jo%" only matches
				' that literal text.
				lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstClauseParts.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauseParts.ToArray(), " AND ")
			End If

			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtCashier As New clsDtCashier
						sdaAdapter.Fill(dtCashier)
						If Not (dtCashier.Rows.Count = 0) Then
							drCashier = DirectCast(dtCashier.Rows(0), clsDbCashier.clsDrCashier)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return drCashier
	End Function
	''' <summary>Retrieves a single record from table "Cashier" into a DataRow.</summary>
	''' <remarks>Use this version if you only know some of the primary key.</remarks>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="aspParams">The SqlParameters to identify the records to be retrieved.</param>
	''' <returns>A DataRow populated with the requested values.</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCashier.clsDrCashier
		' Same as the parameter version of GetDataRow, except that string values use LIKE.
		Dim drCashier As clsDbCashier.clsDrCashier = Nothing

		Try
			Dim lstClauseParts As New Generic.List(Of String) 'Holds the portions of the WHERE clause that will be added.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				'If the parameter is a string, then use the LIKE keyword to filter the results.
				If TypeOf spParam.Value Is String Then
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstClauseParts.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauseParts.ToArray(), " AND ")
			End If

			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtCashier As New clsDtCashier
						sdaAdapter.Fill(dtCashier)
						If Not (dtCashier.Rows.Count = 0) Then
							drCashier = DirectCast(dtCashier.Rows(0), clsDbCashier.clsDrCashier)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return drCashier
	End Function
	''' <summary>Retrieves a single record from table "Cashier" into a DataRow using the provided primary key.</summary>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="intID">The "ID" key to identify the record to be retrieved.</param>
	''' <returns>A DataRow populated with the requested values.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbCashier.clsDrCashier
		Dim drCashier As clsDbCashier.clsDrCashier = Nothing

		Try
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				' AddWithValue infers an Int parameter from intID.
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtCashier As New clsDtCashier
						sdaAdapter.Fill(dtCashier)
						If Not (dtCashier.Rows.Count = 0) Then
							drCashier = DirectCast(dtCashier.Rows(0), clsDbCashier.clsDrCashier)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return drCashier
	End Function
#End Region

#Region "GetDataTable"
	''' <summary>Retrieves all records from table "Cashier" into a DataTable.</summary>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <returns>A DataTable populated with the requested values.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbCashier.clsDtCashier
		Dim dtCashier As clsDbCashier.clsDtCashier

		Try
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					' A new table is built on every call; an empty result gives an empty table,
					' never Nothing.
					dtCashier = New clsDtCashier
					sdaAdapter.Fill(dtCashier)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' dtCashier is only unassigned if something failed, and every failure leaves by Throw, so
		' Return always has a table.
		Return dtCashier
	End Function
	''' <summary>Retrieves all records from table "Cashier" into a DataTable, sorted on the provided fields.</summary>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="strOrderBy">The string to pass to the SQL ORDER BY clause.</param>
	''' <returns>A DataTable populated with the requested values.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbCashier.clsDtCashier
		Dim dtCashier As clsDbCashier.clsDtCashier

		Try
			' The pattern allows only a comma-separated list of plain, bracketed or dotted column
			' names, each optionally followed by ASC or DESC, so "[Name] DESC, [ID]" passes and
			' anything else throws. An empty string also passes and leaves a bare ORDER BY, which the
			' server rejects.
			If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				' Thrown inside the Try, so callers receive it as the InnerException of an
				' ApplicationException.
				Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtCashier = New clsDtCashier
					sdaAdapter.Fill(dtCashier)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtCashier
	End Function
	''' <summary>Retrieves all records from table "Cashier" into a DataTable.</summary>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="aspParams">The SqlParameters to identify the records to be retrieved.</param>
	''' <returns>A DataTable populated with the requested values.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCashier.clsDtCashier
		' Returns every row matching all parameters by equality, or an empty table when none
		' match.
		Dim dtCashier As clsDbCashier.clsDtCashier

		Try
			Dim lstClauseParts As New Generic.List(Of String) 'Holds the portions of the WHERE clause that will be added.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstClauseParts.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauseParts.ToArray(), " AND ")
			End If

			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtCashier = New clsDtCashier
					sdaAdapter.Fill(dtCashier)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtCashier
	End Function
	''' <summary>Retrieves all records from table "Cashier" into a DataTable, sorted on the provided fields, filtered on the provided parameters.</summary>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="strOrderBy">The string to pass to the SQL ORDER BY clause.</param>
	''' <param name="aspParams">The SqlParameters to identify the records to be retrieved.</param>
	''' <returns>A DataTable populated with the requested values.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCashier.clsDtCashier
		Dim dtCashier As clsDbCashier.clsDtCashier

		Try
			Dim lstClauseParts As New Generic.List(Of String) 'Holds the portions of the WHERE clause that will be added.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstClauseParts.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauseParts.ToArray(), " AND ")
			End If
			' The order clause is checked after the WHERE is built but before any command exists,
			' so a rejected clause never reaches the server.
			If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			strSQL &= " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtCashier = New clsDtCashier
					sdaAdapter.Fill(dtCashier)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtCashier
	End Function
	''' <summary>Retrieves all records from table "Cashier" into a DataTable.</summary>
	''' <remarks>Use this version if you only know some of the primary key.</remarks>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="aspParams">The SqlParameters to identify the records to be retrieved.</param>
	''' <returns>A DataTable populated with the requested values.</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCashier.clsDtCashier
		' Returns every matching row; string values use LIKE, all others equality.
		Dim dtCashier As clsDbCashier.clsDtCashier

		Try
			Dim lstClauseParts As New Generic.List(Of String) 'Holds the portions of the WHERE clause that will be added.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				'If the parameter is a string, then use the LIKE keyword to filter the results.
				If TypeOf spParam.Value Is String Then
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstClauseParts.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauseParts.ToArray(), " AND ")
			End If

			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtCashier = New clsDtCashier
					sdaAdapter.Fill(dtCashier)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtCashier
	End Function
	''' <summary>Retrieves all records from table "Cashier" into a DataTable.</summary>
	''' <remarks>Use this version if you only know some of the primary key.</remarks>
	''' <param name="scConnection">The SqlConnection to execute the command against.</param>
	''' <param name="strOrderBy">The string to pass to the SQL ORDER BY clause.</param>
	''' <param name="aspParams">The SqlParameters to identify the records to be retrieved.</param>
	''' <returns>A DataTable populated with the requested values.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbCashier.clsDtCashier
		' Same filtering as GetDataTableLike, then sorted by strOrderBy after the same pattern
		' check.
		Dim dtCashier As clsDbCashier.clsDtCashier

		Try
			Dim lstClauseParts As New Generic.List(Of String) 'Holds the portions of the WHERE clause that will be added.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				'If the parameter is a string, then use the LIKE keyword to filter the results.
				If TypeOf spParam.Value Is String Then
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstClauseParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstClauseParts.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauseParts.ToArray(), " AND ")
			End If
			If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			strSQL &= " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtCashier = New clsDtCashier
					sdaAdapter.Fill(dtCashier)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtCashier
	End Function
#End Region

End Class
