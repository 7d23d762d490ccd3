' Reads rows of the RR_User table into the typed dataset, table and row classes, always selecting
' the same thirteen columns. Filtering overloads turn each SqlParameter into a WHERE condition on
' the column named by the parameter name minus its '@', join the conditions with AND, and bind
' those same parameter objects to the command so the filter values stay out of the SQL text. The
' "Like" variants compare string values with LIKE and every other value with =, and the "Sort"
' variants append the caller's ORDER BY text. GetRecordLike opens and closes its own connection
' from Settings.RmsConnectionString, while every other method runs on a connection the caller has
' already opened and still owns. Any failure other than a thread abort comes back as an
' ApplicationException wrapping the original exception.
Partial Friend NotInheritable Class clsDbRR_User

#Region "RR_User Table Methods"

#Region "Public Shared Methods"

	' Returns a typed dataset.
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_User
		' Builds the query from the parameters and fills a new typed dataset. For example, @Name =
		' "Sm%" and @StoreID = 3 produce "... FROM [RR_User] WHERE [Name] LIKE @Name AND [StoreID]
		' = @StoreID". An empty ParamArray returns the whole table.
		Try
			Dim aList As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Add WHERE statement clauses if parameters (aspParams) are provided
			For Each p As SqlClient.SqlParameter In aspParams
				' The parameter name is used twice: with '@' trimmed it becomes the bracketed
				' column name, and unchanged it is the placeholder. A name without the leading '@'
				' stops the method before any SQL is sent. Trim removes '@' from both ends of the
				' name.
				If Not p.ParameterName.StartsWith("@"c) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' The choice depends only on the runtime type of Value. Only a String gets LIKE,
				' so any wildcards have to be part of the value itself. Numbers, dates, booleans,
				' Nothing and DBNull all fall through to "=".
				If TypeOf p.Value Is String Then
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			' The WHERE keyword is added only when at least one condition exists. With no
			' parameters the SELECT stays unfiltered.
			If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' This connection is created, opened and disposed here. The caller does not supply
			' one, which sets this method apart from the others in this file.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
					' The limit is 15 seconds. A query that runs longer raises a SqlException,
					' which the catch below wraps.
					scCommand.CommandTimeout = 15
					' The caller's own parameter instances are attached, so the placeholders in
					' the WHERE text and the values sent to the server come from the same objects.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsRR_User
						' Fill writes into the dataset table named "RR_User", matching the name
						' the typed dataset uses for this table.
						sdaAdapter.Fill(dsDataSet, "RR_User")
						' Assigning to the function name sets the return value. An exception
						' before this point skips it and goes to the catch blocks, so a failure
						' never returns an empty result silently.
						GetRecordLike = dsDataSet
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			' The original exception is kept as InnerException, and its message is appended after
			' a prefix naming the table.
			Throw New ApplicationException("clsDbRR_User.GetRecord: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	' Returns a data row based on the supplied connection. The connection must
	' be opened prior to calling this function and the calling function is
	' responsible for closing it.
	' The calling function is also responsible for checking whether the return
	' data row is nothing.
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbRR_User.clsDrRR_User
		' The query has no WHERE and no ORDER BY, so this returns whichever row the server
		' delivers first, or Nothing when the table is empty.
		Try
			' The return value starts as Nothing, so an empty result needs no separate branch.
			GetDataRow = Nothing

			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' The table only holds the result long enough for the first row to be taken
					' from it.
					Using dtDataTable As New clsDbRR_User.clsDtRR_User
						sdaAdapter.Fill(dtDataTable)
						' Rows(0) is read only when at least one row came back. Otherwise the
						' Nothing set at the top is returned.
						If dtDataTable.Rows.Count > 0 Then _
						 GetDataRow = dtDataTable.Rows(0)
					End Using 	' dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_User.clsDrRR_User

		Try
			GetDataRow = Nothing

			Dim aList As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Add WHERE statement clauses if parameters (aspParams) are provided
			For Each p As SqlClient.SqlParameter In aspParams
				' The leading '@' is required here for the same reason as in GetRecordLike. The
				' check runs before any SQL is built or sent.
				If Not p.ParameterName.StartsWith("@"c) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next
			If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				' These are the same parameter objects whose names were just written into the
				' WHERE clause, so every placeholder has a value bound.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDbRR_User.clsDtRR_User
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then _
						 GetDataRow = dtDataTable.Rows(0)
					End Using 	' dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_User.clsDrRR_User

		Try
			GetDataRowLike = Nothing

			Dim aList As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Add WHERE statement clauses if parameters (aspParams) are provided
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@"c) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' The LIKE or "=" decision is made again for each parameter, so one call can mix
				' pattern and exact conditions joined by AND.
				If TypeOf p.Value Is String Then
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDbRR_User.clsDtRR_User
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then _
						 GetDataRowLike = dtDataTable.Rows(0)
					End Using 	' dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	''' <summary>
	''' Looks up rows by the [ID] column. The WHERE clause is fixed, so no parameter names need
	''' checking. Returns the first matching row, or Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Int32) As clsDbRR_User.clsDrRR_User

		Try
			GetDataRow = Nothing

			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] " & _
			 "WHERE [ID] = @ID"

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the SQL parameter type from the Int32 argument, so the
				' comparison is against an integer value.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDbRR_User.clsDtRR_User
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then _
						 GetDataRow = dtDataTable.Rows(0)
					End Using 	' dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	' Returns a data table based on the supplied connection. The connection must
	' be opened prior to calling this function and the calling function is
	' responsible for closing it.
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) _
	 As clsDbRR_User.clsDtRR_User

		' Returns every row of the table in a new typed table. On success the result is an empty
		' table rather than Nothing when there are no rows.
		Try
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Unlike GetDataRow, the table is not inside a Using, because it is returned
					' to the caller, who then owns it.
					Dim dtDataTable As New clsDbRR_User.clsDtRR_User
					sdaAdapter.Fill(dtDataTable)
					GetDataTable = dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	''' <summary>
	''' strOrderBy is concatenated verbatim after ORDER BY, so it must already be valid SQL such as
	''' "[Name] DESC, [ID]". An empty or malformed value makes the command fail, and the failure is
	''' wrapped by the catch.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection) As clsDbRR_User.clsDtRR_User

		Try
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] ORDER BY " & strOrderBy

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDbRR_User.clsDtRR_User
					sdaAdapter.Fill(dtDataTable)
					GetDataTableSort = dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	''' <summary>
	''' An equality-only filter like the filtered GetDataRow, but it returns all matching rows
	''' instead of the first. With no parameters it returns the whole table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_User.clsDtRR_User

		Try
			Dim aList As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Add WHERE statement clauses if parameters (aspParams) are provided
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@"c) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next
			' When several parameters are given, each one narrows the result further, because the
			' conditions are joined with AND.
			If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDbRR_User.clsDtRR_User
					sdaAdapter.Fill(dtDataTable)
					GetDataTable = dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_User.clsDtRR_User

		Try
			Dim aList As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Add WHERE statement clauses if parameters (aspParams) are provided
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@"c) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next
			If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' ORDER BY is appended only after any WHERE clause, because SQL requires that order.
			' The clause is added even when there are no parameters.
			sSQL &= " ORDER BY " & strOrderBy

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDbRR_User.clsDtRR_User
					sdaAdapter.Fill(dtDataTable)
					GetDataTableSort = dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	''' <summary>
	''' Returns all rows that match. String parameters use LIKE patterns and other types use "=", as
	''' in GetDataRowLike.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_User.clsDtRR_User

		Try
			Dim aList As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Add WHERE statement clauses if parameters (aspParams) are provided
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@"c) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' A String value of "%" matches every non-null value in that column, so it filters
				' out only NULLs there.
				If TypeOf p.Value Is String Then
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDbRR_User.clsDtRR_User
					sdaAdapter.Fill(dtDataTable)
					GetDataTableLike = dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_User.clsDtRR_User

		Try
			Dim aList As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Add WHERE statement clauses if parameters (aspParams) are provided
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@"c) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				If TypeOf p.Value Is String Then
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' The ordering text goes after the WHERE clause built above. An empty strOrderBy
			' leaves a bare ORDER BY that the server rejects.
			sSQL &= " ORDER BY " & strOrderBy

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDbRR_User.clsDtRR_User
					sdaAdapter.Fill(dtDataTable)
					GetDataTableLikeSort = dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

	''' <summary>
	''' Returns a table holding the rows whose [ID] equals intID, or an empty table when none match.
	''' It is the table-returning counterpart of the ID overload of GetDataRow.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Int32) As clsDbRR_User.clsDtRR_User

		Try
			Dim sSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], " & _
			 "[Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] " & _
			 "WHERE [ID] = @ID"

			' Retrieve data from database
			Using scCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The value is bound as a typed integer parameter instead of being written into
				' the SQL string, just as in the ID overload of GetDataRow.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDbRR_User.clsDtRR_User
					sdaAdapter.Fill(dtDataTable)
					GetDataTable = dtDataTable
				End Using 	' sdaAdapter
			End Using	' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
			 "Error retrieving data from table ""RR_User"": " & _
			 exp.Message, exp)
		End Try
	End Function

#End Region

#End Region

End Class
