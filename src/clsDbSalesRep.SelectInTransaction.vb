' Reads rows of the SalesRep table through a connection and transaction supplied by the caller,
' and compiles only when PocketPC is not defined. Every method selects the same twelve columns and
' may add a WHERE built from parameter names and an ORDER BY checked against a pattern. It then
' fills a new typed table or dataset through a data adapter, with a 15-second command timeout.
' Parameter-driven methods turn each parameter name, minus its @, into a bracketed column name, so
' callers must name parameters after SalesRep columns. Any failure other than a thread abort is
' rethrown as an ApplicationException that carries a method label and the original exception.
#If Not PocketPC Then
Imports System.Reflection
Imports System.Data.SqlTypes
#If Pda = 1 Then
Imports System.Data.SqlServerCe
#Else
Imports System.Data.SqlClient
#End If




#End If


#If Not PocketPC Then

Partial Friend NotInheritable Class clsDbSalesRep

#Region "Table Retrieval"


	''' <summary>
	''' Returns a single row of data matching the specified parameters
	''' </summary>
	''' <remarks>
	''' Fetches any data
	''' </remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrSalesRep
		' Stays Nothing when no row matches, so a miss returns Nothing instead of throwing.
		Dim drData As clsDrSalesRep = Nothing
		Try
			' Holds one "[Column] = @Column" condition per parameter; the conditions are joined
			' with AND, so a row must satisfy all of them.
			Dim aWheres As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			For Each spParam As SqlParameter In aspParams
				' Precondition: each name starts with "@". Trim("@"c) strips @ from both ends, so
				' "@Name" yields "[Name] = @Name", and the text after @ must be a real column or
				' the server rejects the query. This exception is raised inside the Try, so it
				' reaches the caller wrapped.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With an empty parameter array no WHERE is added, so the whole table is read and only
			' its first row is returned.
			If aWheres.Count > 0 Then
				strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
			End If
			' The command is tied to the caller's connection and transaction, so it sees
			' uncommitted changes made in that transaction. It never commits or rolls back.
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached, so their names must match
				' the placeholders written into the WHERE text above.
				scmData.Parameters.AddRange(aspParams)
				Using sdmData As New SqlDataAdapter(scmData)
					' Only the first row is kept. With no ORDER BY, when several rows match, which
					' one comes first is up to the server.
					Using dtData As New clsDtSalesRep
						sdmData.Fill(dtData)
						Dim intRecords As Integer = dtData.Rows.Count
						If intRecords > 0 Then
							' The cast relies on the typed table producing clsDrSalesRep rows; if
							' it does not, InvalidCastException is raised and wrapped by the
							' handler below.
							drData = DirectCast(dtData.Rows(0), clsDrSalesRep)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown untouched so it is not disguised as a data error; the
			' runtime would re-raise it after the handler anyway.
			Throw
		Catch ex As Exception
			' Keeps the original exception as InnerException, so the underlying SqlException
			' details survive behind the labelled message.
			Throw New ApplicationException("clsDbSalesRep.GetDataRow: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return drData
	End Function
	''' <summary>
	''' Returns a single row of data matching the specified parameters
	''' </summary>
	''' <remarks>
	''' Fetches any data
	''' </remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrSalesRep
		' Result is Nothing when nothing matches, as in GetDataRow.
		Dim drData As clsDrSalesRep = Nothing
		Try
			' Conditions are combined with AND, as in GetDataRow, but string values get LIKE.
			Dim aWheres As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			For Each spParam As SqlParameter In aspParams
				' The same @ precondition applies, and a violation is wrapped by the handler
				' below.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A String value is compared with LIKE, so the caller supplies any wildcards. For
				' example, "@Name" with value "Sm%" gives "[Name] LIKE @Name" and matches names
				' starting with Sm, while a value without % or _ matches like equality. Non-string
				' values, including DBNull and Nothing, fall to "=".
				If TypeOf spParam.Value Is String Then
					aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aWheres.Count > 0 Then
				strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
			End If
			' Runs inside the caller's transaction.
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				scmData.Parameters.AddRange(aspParams)
				Using sdmData As New SqlDataAdapter(scmData)
					Using dtData As New clsDtSalesRep
						sdmData.Fill(dtData)
						Dim intRecords As Integer = dtData.Rows.Count
						If intRecords > 0 Then
							' First matching row only; the order of several matches is not fixed.
							drData = DirectCast(dtData.Rows(0), clsDrSalesRep)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataRow: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return drData
	End Function

	''' <summary>
	''' Returns a single row of data matching the primary key
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrSalesRep
		' Primary-key lookup; the SQL text is fixed, so no name checks are needed.
		Dim drData As clsDrSalesRep = Nothing
		Try
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				' AddWithValue infers the parameter type from the Integer argument.
				scmData.Parameters.AddWithValue("@ID", intID)
				Using sdmData As New SqlDataAdapter(scmData)
					Using dtData As New clsDtSalesRep
						sdmData.Fill(dtData)
						Dim intRecords As Integer = dtData.Rows.Count
						' When no row has this ID the method returns Nothing.
						If intRecords > 0 Then
							drData = DirectCast(dtData.Rows(0), clsDrSalesRep)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataRow: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return drData
	End Function

	''' <summary>
	''' Returns entire contents of a table
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtSalesRep
		' Not initialised here: every path either assigns it inside the Try or throws, so Return
		' is reached only after a Fill.
		Dim dtData As clsDtSalesRep
		Try
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					' An empty SalesRep table produces an empty typed table, not Nothing.
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function
	''' <summary>
	''' Returns entire contents of a table, sorted by the parameter 
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtSalesRep
		' Assigned only after the ORDER BY text passes the pattern check.
		Dim dtData As clsDtSalesRep
		Try
			' ORDER BY text cannot be passed as a parameter, so it must match this
			' case-insensitive pattern. It allows comma-separated identifiers, plain or in
			' brackets, optionally dotted, each optionally followed by ASC or DESC. "Name DESC,
			' [StoreID]" passes. An empty string fails because at least one identifier is
			' required, and any other punctuation, such as a semicolon or parenthesis, also fails.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			' The checked text is appended verbatim, so column names in it are resolved by the
			' server, not here.
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] ORDER BY " & strOrderBy
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function


	''' <summary>
	''' Returns the rows of a table matching the specified parameters
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep
		' Returns every matching row; an empty parameter array returns the whole table.
		Dim dtData As clsDtSalesRep
		Try
			Dim aWheres As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			For Each spParam As SqlParameter In aspParams
				' Same @ precondition as the other parameter overloads.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aWheres.Count > 0 Then
				strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
			End If
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				' Parameter names must match the WHERE placeholders built above.
				scmData.Parameters.AddRange(aspParams)
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns the rows of a table matching the specified parameters, sorted
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep
		' Like the filtered GetDataTable, with a validated ORDER BY appended after the WHERE.
		Dim dtData As clsDtSalesRep
		Try
			Dim aWheres As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Conditions are built exactly as in the filtered GetDataTable.
				aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aWheres.Count > 0 Then
				strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
			End If

			' The check runs after the WHERE is built, but a bad clause still throws before any
			' command is created, so nothing is sent to the server.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			' ORDER BY must follow the WHERE, so this append has to come after the conditions are
			' added.
			strSql &= " ORDER BY " & strOrderBy

			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				scmData.Parameters.AddRange(aspParams)
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function
	''' <summary>
	''' Returns the rows of a table matching the specified parameters, using LIKE for strings
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep
		' Returns all rows where string parameters match by LIKE and other parameters match by
		' equality.
		Dim dtData As clsDtSalesRep
		Try
			Dim aWheres As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			For Each spParam As SqlParameter In aspParams

				' A violation here is wrapped by the handler below, like the other errors.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Same rule as GetDataRowLike. For example, "@EmailAddress" = "%@example.org"
				' together with "@StoreID" = 3 gives "[EmailAddress] LIKE @EmailAddress AND
				' [StoreID] = @StoreID".
				If TypeOf spParam.Value Is String Then
					aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aWheres.Count > 0 Then
				strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
			End If
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				' LIKE conditions still bind values as parameters, so wildcards come only from the
				' values themselves.
				scmData.Parameters.AddRange(aspParams)
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns the rows of a table matching the specified parameters, using LIKE for strings, sorted
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep
		' Combines the LIKE filtering of GetDataTableLike with a validated ORDER BY.
		Dim dtData As clsDtSalesRep
		Try
			Dim aWheres As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Strings use LIKE and other values use equality, as in GetDataTableLike.
				If TypeOf spParam.Value Is String Then
					aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aWheres.Count > 0 Then
				strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
			End If

			' Same ORDER BY pattern; the check runs before the command is built.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				' Parameters are attached after the full SQL text, including ORDER BY, is in
				' place.
				scmData.Parameters.AddRange(aspParams)
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function


	''' <summary>
	''' Returns the rows of a table matching the primary key
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtSalesRep
		' Returns a table rather than a single row; it is empty when no row has this ID.
		Dim dtData As clsDtSalesRep
		Try
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				' The Integer argument makes AddWithValue pick an integer parameter type.
				scmData.Parameters.AddWithValue("@ID", intID)
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function
	''' <summary>
	''' Returns the rows of a table matching the primary key, sorted
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtSalesRep
		Dim dtData As clsDtSalesRep
		Try
			' Same ORDER BY check as the other sort overloads; it runs first, so an invalid clause
			' fails before the SQL is even assembled.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			' The ORDER BY comes after the fixed ID filter.
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				scmData.Parameters.AddWithValue("@ID", intID)
				Using sdmData As New SqlDataAdapter(scmData)
					dtData = New clsDtSalesRep
					sdmData.Fill(dtData)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns a dataset containing a single table containing the contents 
	''' of a table
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsSalesRep
		' Assigned only inside the Try, so Return runs only after a successful Fill.
		Dim dsData As clsDsSalesRep
		Try
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Using scmData As New SqlCommand(strSql, scConnection, stTransaction)
				scmData.CommandTimeout = 15
				Using sdmData As New SqlDataAdapter(scmData)
					dsData = New clsDsSalesRep
					' Fills the dataset table named "SalesRep". If the dataset has no table with
					' that name, the adapter creates one.
					sdmData.Fill(dsData, "SalesRep")
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: " & _
			 "Error retrieving data from table ""SalesRep"": " & ex.Message, _
			 ex)
		End Try
		Return dsData
	End Function

#End Region

End Class

#End If
