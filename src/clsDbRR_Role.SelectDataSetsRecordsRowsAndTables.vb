' Reads rows of the RR_Role table into the typed data set clsDsRR_Role, the typed table
' clsDtRR_Role or a single typed row, through a family of shared query helpers. Each helper builds
' a SELECT over the same eight columns. It may add a WHERE clause built from the names of the
' SqlParameters passed in, using equality, or LIKE for string values in the Like variants. The
' Sort variants pass the caller's ORDER BY text to CheckOrderBy before appending it. Each command
' runs through a SqlDataAdapter with a 15 second timeout, and any failure other than a thread
' abort is rethrown as an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbRR_Role

#Region "Constructors"

#End Region

#Region "Methods"

#Region "Get Methods"

#Region "GetDataSet"

	''' <summary>
	''' Fills a clsDsRR_Role with the RR_Role rows matching every supplied parameter by equality,
	''' sorted by strOrderBy. Each parameter's name, without its '@', must be a column name, because
	''' the name becomes both the column and the placeholder in the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role
		Try
			'Setup the WHERE clause based on the passed in parameters
			Dim lstParams As New List(Of String)()
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			' Example: @HQID = 3 and @Deleted = False give " WHERE [HQID] = @HQID AND [Deleted] =
			' @Deleted". With no parameters the loop adds nothing and every row is selected.
			For Each cParam As SqlParameter In aspParams
				' The name is used as the SQL placeholder, so it must carry the '@' prefix.
				' Otherwise the text would not match the parameter added to the command later.
				If (Not cParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & cParam.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@RoleName" becomes the column
				' "[RoleName]".
				lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] = " & cParam.ParameterName)
			Next
			' The WHERE keyword is written only when at least one condition exists, so an empty
			' ParamArray still yields valid SQL.
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & [String].Join(" AND ", lstParams.ToArray())
			End If

			'Add the order by clause
			CheckOrderBy(strOrderBy)
			' CheckOrderBy is called just before this line, and strOrderBy is then appended as raw
			' SQL text. It is not passed as a parameter.
			strSelect &= " ORDER BY " & strOrderBy

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				' The timeout is in seconds and applies to the whole Fill call.
				cmSelect.CommandTimeout = 15
				' The same SqlParameter objects supply the values for the placeholders written
				' into the WHERE clause above.
				cmSelect.Parameters.AddRange(aspParams)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					' The typed data set is created only here, so a failed Fill leaves the caller
					' with an exception, never a half-filled result. The rows land in its
					' "RR_Role" table, and Fill opens and closes the connection itself if it was
					' closed.
					GetDataSetSort = New clsDsRR_Role()
					daData.Fill(GetDataSetSort, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it is not wrapped as an ordinary data error.
			Throw
		Catch ex As Exception
			' Any other failure becomes an ApplicationException whose message names the table and
			' whose inner exception keeps the original error.
			Throw New ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works like the equality query but unsorted. Each parameter whose Value is a String is
	''' compared with LIKE, so its value may hold SQL wildcards. Any other value is compared with
	''' '='.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role
		Try
			'Setup the WHERE clause based on the passed in parameters
			Dim lstParams As New List(Of String)()
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & cParam.ParameterName)
				End If
				' Example: @RoleName = "Adm%" gives "[RoleName] LIKE @RoleName", while @HQID = 3
				' gives "[HQID] = @HQID". A DBNull value is not a String, so it takes the '='
				' branch.
				If (TypeOf cParam.Value Is String) Then
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] LIKE " & cParam.ParameterName)
				Else
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] = " & cParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then
				' All conditions are joined with AND, so a row must satisfy every parameter.
				strSelect &= " WHERE " & [String].Join(" AND ", lstParams.ToArray())
			End If
			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					GetDataSetLike = New clsDsRR_Role()
					daData.Fill(GetDataSetLike, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE rule for string values with a caller-supplied ORDER BY. CheckOrderBy runs
	''' only after the WHERE clause is built.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role
		Try
			'Setup the WHERE clause based on the passed in parameters
			Dim lstParams As New List(Of String)()
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & cParam.ParameterName)
				End If
				' The test uses the runtime type of Value, not the parameter's SqlDbType, so a
				' string column given a non-string value is compared with '='.
				If (TypeOf cParam.Value Is String) Then
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] LIKE " & cParam.ParameterName)
				Else
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] = " & cParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & [String].Join(" AND ", lstParams.ToArray())
			End If

			'Add the order by clause
			CheckOrderBy(strOrderBy)
			' ORDER BY is always added here, so strOrderBy must be a usable sort expression.
			strSelect &= " ORDER BY " & strOrderBy

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					GetDataSetLikeSort = New clsDsRR_Role()
					daData.Fill(GetDataSetLikeSort, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

#Region "by ID"

	''' <summary>
	''' Fills a clsDsRR_Role with the row whose ID equals intID, or with an empty RR_Role table when
	''' none matches. It builds the same SQL as GetRecord by ID.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRR_Role
		Try
			'Build the select SQL
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID"

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument.
				cmSelect.Parameters.AddWithValue("@ID", intID)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					GetDataSet = New clsDsRR_Role()
					daData.Fill(GetDataSet, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds the ID query with a trailing ORDER BY. CheckOrderBy must be called before the string
	''' is concatenated, because strOrderBy goes into the SQL text unchanged.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRR_Role
		Try
			'Build the select SQL
			CheckOrderBy(strOrderBy)
			' Because the filter is on [ID], the sort only changes order if several rows share
			' that ID.
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID ORDER BY " & strOrderBy

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddWithValue("@ID", intID)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					GetDataSetSort = New clsDsRR_Role()
					daData.Fill(GetDataSetSort, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

#End Region 'by ID

#End Region 'GetDataSet

#Region "GetRecord"

	''' <summary>
	''' Returns a whole clsDsRR_Role rather than a single row. Callers read the "RR_Role" table and
	''' check its row count, which is zero when intID is not found.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRR_Role
		Try
			'Build the select SQL
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID"

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddWithValue("@ID", intID)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					GetRecord = New clsDsRR_Role()
					daData.Fill(GetRecord, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetRecord: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Equality-only counterpart of GetRecordLike. Every parameter is matched with '=' whatever its
	''' type, so string values are compared exactly.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role
		Try
			'Setup the WHERE clause based on the passed in parameters
			Dim lstParams As New List(Of String)()
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & cParam.ParameterName)
				End If
				' Example: @ProductNumber = "X1" gives "[ProductNumber] = @ProductNumber", so the
				' value is compared exactly and wildcards have no special meaning.
				lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] = " & cParam.ParameterName)
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & [String].Join(" AND ", lstParams.ToArray())
			End If

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					GetRecord = New clsDsRR_Role()
					daData.Fill(GetRecord, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetRecord: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Same WHERE rules as GetDataSetLike: strings use LIKE and other values use '='. The result is
	''' a clsDsRR_Role that may contain any number of rows.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role
		Try
			'Setup the WHERE clause based on the passed in parameters
			Dim lstParams As New List(Of String)()
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & cParam.ParameterName)
				End If
				If (TypeOf cParam.Value Is String) Then
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] LIKE " & cParam.ParameterName)
				Else
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] = " & cParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & [String].Join(" AND ", lstParams.ToArray())
			End If

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				'Create and fill the data set
				Using daData As New SqlDataAdapter(cmSelect)
					GetRecordLike = New clsDsRR_Role()
					daData.Fill(GetRecordLike, "RR_Role")
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetRecord: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

#End Region 'GetRecord

#Region "GetDataRow"

	''' <summary>
	''' Runs an unfiltered, unsorted SELECT and returns only the first row the adapter loads, or
	''' Nothing if the table is empty. The query fixes no order, so it does not determine which row
	''' comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRR_Role.clsDrRR_Role
		' Nothing is set up front so an empty result returns Nothing rather than an unset value.
		GetDataRow = Nothing
		Try
			'Build the select SQL
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				'Create and fill the data table
				Using daData As New SqlDataAdapter(cmSelect)
					Using dtData As New clsDbRR_Role.clsDtRR_Role()
						' Fill is called without a table name and loads straight into the typed
						' clsDtRR_Role.
						daData.Fill(dtData)

						'Populate the DataRow
						If dtData.Rows.Count > 0 Then
							' Only row 0 is returned. Any further rows that matched are dropped
							' when the Using block ends.
							GetDataRow = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Equality-filtered version that returns the first matching row or Nothing. The filter is
	''' intended to be specific enough to match one row.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_Role.clsDrRR_Role
		GetDataRow = Nothing
		Try
			'Setup the WHERE clause based on the passed in parameters
			Dim lstParams As New List(Of String)()
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & cParam.ParameterName)
				End If
				lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] = " & cParam.ParameterName)
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & [String].Join(" AND ", lstParams.ToArray())
			End If

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15
				' The parameters are attached only after the SQL text is final, so every
				' placeholder in the WHERE clause has a matching value.
				cmSelect.Parameters.AddRange(aspParams)

				'Create and fill the data table
				Using daData As New SqlDataAdapter(cmSelect)
					Using dtData As New clsDbRR_Role.clsDtRR_Role()
						daData.Fill(dtData)

						'Populate the DataRow
						If dtData.Rows.Count > 0 Then
							' With several matches, only the first row is returned, and no ORDER
							' BY decides which one it is.
							GetDataRow = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Same as the filtered GetDataRow except that string values are matched with LIKE. A pattern
	''' matching many rows still yields only the first.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_Role.clsDrRR_Role
		GetDataRowLike = Nothing
		Try
			'Setup the WHERE clause based on the passed in parameters
			Dim lstParams As New List(Of String)()
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & cParam.ParameterName)
				End If
				' Strings get LIKE and everything else gets '=', exactly as in the other Like
				' helpers, so callers see the same matching rules everywhere.
				If (TypeOf cParam.Value Is String) Then
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] LIKE " & cParam.ParameterName)
				Else
					lstParams.Add("[" & cParam.ParameterName.Trim("@"c) & "] = " & cParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & [String].Join(" AND ", lstParams.ToArray())
			End If

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				'Create and fill the data table
				Using daData As New SqlDataAdapter(cmSelect)
					Using dtData As New clsDbRR_Role.clsDtRR_Role()
						daData.Fill(dtData)

						'Populate the DataRow
						If dtData.Rows.Count > 0 Then
							GetDataRowLike = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

#Region "by ID"

	''' <summary>
	''' Looks up one row by ID inside the caller's transaction and returns Nothing when the ID does
	''' not exist.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbRR_Role.clsDrRR_Role
		GetDataRow = Nothing
		Try
			'Build the select SQL
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID"

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddWithValue("@ID", intID)

				'Create and fill the data table
				Using daData As New SqlDataAdapter(cmSelect)
					Using dtData As New clsDbRR_Role.clsDtRR_Role()
						daData.Fill(dtData)

						'Populate the DataRow
						If dtData.Rows.Count > 0 Then
							' When no row has that ID the table stays empty and the Nothing set at
							' the top is returned.
							GetDataRow = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

#End Region 'by ID

#End Region 'GetDataRow

#Region "GetDataTable"

	''' <summary>
	''' Returns every RR_Role row in a new typed table, unfiltered and unsorted, on the caller's
	''' connection and transaction.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRR_Role.clsDtRR_Role
		Try
			'Build the select SQL
			Dim strSelect As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"

			'Create the command
			Using cmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				'Create and fill the data table
				Using daData As New SqlDataAdapter(cmSelect)
					' The table is created just before Fill, so a failed query never returns a
					' partly loaded table and reaches the caller only as the wrapped exception.
					GetDataTable = New clsDbRR_Role.clsDtRR_Role()
					daData.Fill(GetDataTable)
				End Using
			End Using

		Catch exSql As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message names this method and the table, and the original exception is kept as
			' the inner exception.
			Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
		End Try

	End Function

#End Region 'GetDataTable

#End Region 'Get Methods

#End Region 'Methods

End Class
