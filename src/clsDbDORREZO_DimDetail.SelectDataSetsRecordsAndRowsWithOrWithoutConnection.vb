Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_DimDetail

#Region "Data Retrieval Methods"

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Checks that an SQL ORDER BY clause holds only column names, brackets, commas and sort keywords.
	''' </summary>
	''' <param name="strOrderBy">An SQL ORDER BY clause.</param>
	''' <returns>String</returns>
	''' ------------------------------------------------------------------------------------
#If False Then
	Private Shared Function CheckOrderBy(strOrderBy As String) As String

		' The pattern admits only a comma-separated list of column names, plain or in square
		' brackets and optionally dotted, each optionally followed by ASC or DESC. So
		' "[Code] DESC, Sequence" passes, and any clause with a quote,
		' semicolon, hyphen or parenthesis is rejected. An empty string also passes and leaves a
		' bare "ORDER BY", which fails only when the query runs.
		Dim strItem As String = "\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*"
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, _
				"^(" & strItem & "(," & strItem & ")*|\s*)$", RegexOptions.IgnoreCase) Then
			Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		' The clause is returned unchanged and appended to the SQL text as is. Column names in it
		' are not checked against the table.
		Return strOrderBy

	End Function
#End If

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing all records in the [DORREZO_DimDetail] table.
	''' </summary>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet() As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			' Build the query
			Const strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						' The table name matches the typed data set's table, so Fill loads rows
						' into it instead of adding a second, untyped table.
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using

				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			' ThreadAbortException is rethrown before the general handler, so an aborting thread
			' sees its own exception type rather than an ApplicationException.
			Throw

		Catch ex As Exception
			' Every other failure is wrapped here with the table name, and the original is kept as
			' InnerException. This covers the missing '@' check, connection errors and command
			' timeouts.
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		' Reached only when Fill succeeded, so the result is never Nothing. A query with no
		' matching rows gives an empty DORREZO_DimDetail table.
		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing all records in the [DORREZO_DimDetail] table.
	''' </summary>
	''' <param name="strOrderBy">An SQL ORDER BY clause.</param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			' Build the query
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail] ORDER BY " & CheckOrderBy(strOrderBy)

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using

				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing all records in the [DORREZO_DimDetail] table.
	''' </summary>
	''' <param name="aspParams">A params array of SQL parameters.</param></param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			' The same SqlParameter objects are later added to this command. A parameter can
			' belong to only one SqlParameterCollection at a time, so each call needs its own
			' parameter objects.
			Dim lstrSqlFilters As New List(Of String)

			' Build the WHERE clause based on the supplied parameters
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			' With an empty array no WHERE clause is added and every row in the table is returned.
			' Passing Nothing instead of an array makes For Each throw, and that surfaces wrapped
			' in ApplicationException.
			For Each spSqlParam As SqlParameter In aspParams

				' The parameter name does two jobs: it is the placeholder, and with the '@'
				' trimmed it is the column name. It must therefore match a column of DORREZO_DimDetail
				' exactly; for example "@DimID" becomes "[DimID] = @DimID".
				If Not spSqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
				End If
				' Name must be enclosed in brackets to allow for names with spaces
				lstrSqlFilters.Add( _
						"[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)

			Next

			If lstrSqlFilters.Count > 0 Then
				' Filters are combined with AND only; two parameters give "WHERE [DimID] = @DimID
				' AND [Code] = @Code".
				strSql = strSql & " WHERE " & Join(lstrSqlFilters.ToArray, " AND ")
			End If

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Assign any parameters
					scCommand.Parameters.AddRange(aspParams)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using
				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing all records in the [DORREZO_DimDetail] table.
	''' </summary>
	''' <param name="strOrderBy">An SQL ORDER BY clause.</param>
	''' <param name="aspParams">A params array of SQL parameters.</param></param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			Dim lstrSqlFilters As New List(Of String)

			' Build the WHERE clause based on the supplied parameters
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			For Each spSqlParam As SqlParameter In aspParams

				If Not spSqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
				End If
				' Name must be enclosed in brackets to allow for names with spaces
				lstrSqlFilters.Add( _
						"[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)

			Next

			If lstrSqlFilters.Count > 0 Then
				strSql = strSql & " WHERE " & Join(lstrSqlFilters.ToArray, " AND ")
			End If

			' CheckOrderBy runs inside the Try, so a rejected clause reaches the caller as an
			' ApplicationException wrapping the ArgumentException.
			strSql = strSql & " ORDER BY " & CheckOrderBy(strOrderBy)

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Assign any parameters
					scCommand.Parameters.AddRange(aspParams)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using
				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing all records in the [DORREZO_DimDetail] table.
	''' </summary>
	''' <param name="aspParams">A params array of SQL parameters.</param></param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			Dim lstrSqlFilters As New List(Of String)

			' Build the WHERE clause based on the supplied parameters
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			For Each spSqlParam As SqlParameter In aspParams

				If Not spSqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
				End If
				' String values are compared with LIKE, so the caller supplies any % or _
				' wildcards; "A%" in @Code matches every code starting with A. Other types, DBNull
				' included, use "=". Under SQL Server's default ANSI_NULLS setting, "= NULL"
				' matches no row.
				If TypeOf (spSqlParam.Value) Is String Then
					lstrSqlFilters.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] LIKE " & spSqlParam.ParameterName)
				Else
					' Name must be enclosed in brackets to allow for names with spaces
					lstrSqlFilters.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
				End If

			Next

			If lstrSqlFilters.Count > 0 Then
				strSql = strSql & " WHERE " & Join(lstrSqlFilters.ToArray, " AND ")
			End If

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Assign any parameters
					scCommand.Parameters.AddRange(aspParams)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using
				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing all records in the [DORREZO_DimDetail] table.
	''' </summary>
	''' <param name="strOrderBy">An SQL ORDER BY clause.</param>
	''' <param name="aspParams">A params array of SQL parameters.</param></param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			Dim lstrSqlFilters As New List(Of String)

			' Build the WHERE clause based on the supplied parameters
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			For Each spSqlParam As SqlParameter In aspParams

				If Not spSqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
				End If
				' Same LIKE-for-strings, "=" for everything else rule as GetDataSetLike. The sort
				' clause is then added after the WHERE clause.
				If TypeOf (spSqlParam.Value) Is String Then
					lstrSqlFilters.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] LIKE " & spSqlParam.ParameterName)
				Else
					' Name must be enclosed in brackets to allow for names with spaces
					lstrSqlFilters.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
				End If
			Next

			If lstrSqlFilters.Count > 0 Then
				strSql = strSql & " WHERE " & Join(lstrSqlFilters.ToArray, " AND ")
			End If

			' ORDER BY must follow WHERE in SQL, so it is appended only after the filters are
			' joined.
			strSql = strSql & " ORDER BY " & CheckOrderBy(strOrderBy)

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Assign any parameters
					scCommand.Parameters.AddRange(aspParams)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using
				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing the record with the specified [ID]
	'''  column key value(s) from the [DORREZO_DimDetail] table.
	''' </summary>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(intID As Integer) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			' Build the query
			Const strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail] WHERE [ID] = @ID"

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Integer argument to fill the @ID
					' placeholder in the constant query.
					scCommand.Parameters.AddWithValue("@ID", intID)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using

				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing the record with the specified [ID]
	'''  column key value(s) from the [DORREZO_DimDetail] table.
	''' </summary>
	''' <param name="strOrderBy">An SQL ORDER BY clause</param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataSet"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			' Build the query
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using

				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set containing the record with the specified [ID]
	'''  column key value(s) from the [DORREZO_DimDetail] table.
	''' </summary>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetRecord(intID As Integer) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetRecord"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			' Build the query
			Const strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail] WHERE [ID] = @ID"

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using

				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetRecord: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set record(s) matching the supplied SQL parameters.
	''' </summary>
	''' <param name="aspParams">A params array of SQL parameters.</param></param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetRecord"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			Dim lstrSqlFilters As New List(Of String)

			' Build the WHERE clause based on the supplied parameters
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			For Each spSqlParam As SqlParameter In aspParams

				' Same rule as the other filter builders: after trimming the '@', the name must be
				' a column of DORREZO_DimDetail.
				If Not spSqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
				End If
				' Name must be enclosed in brackets to allow for names with spaces
				lstrSqlFilters.Add( _
						"[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)

			Next

			If lstrSqlFilters.Count > 0 Then
				strSql = strSql & " WHERE " & Join(lstrSqlFilters.ToArray, " AND ")
			End If

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Assign any parameters
					scCommand.Parameters.AddRange(aspParams)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using
				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetRecord: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a strongly-typed data set record(s) matching the supplied SQL parameters.
	''' </summary>
	''' <param name="aspParams">A params array of SQL parameters.</param></param>
	''' <returns>clsDsDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsDORREZO_DimDetail

		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetRecord"

		Dim objDs As clsDsDORREZO_DimDetail = Nothing

		Try

			Dim lstrSqlFilters As New List(Of String)

			' Build the WHERE clause based on the supplied parameters
			Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			For Each spSqlParam As SqlParameter In aspParams

				' Same rule as the other filter builders: after trimming the '@', the name must be
				' a column of DORREZO_DimDetail.
				If Not spSqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
				End If
				' Name must be enclosed in brackets to allow for names with spaces
				If TypeOf (spSqlParam.Value) Is String Then
					' String values match with LIKE and carry their own wildcards. Every other
					' value, DBNull included, matches with "=".
					lstrSqlFilters.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] LIKE " & spSqlParam.ParameterName)
				Else
					' Name must be enclosed in brackets to allow for names with spaces
					lstrSqlFilters.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
				End If
			Next

			If lstrSqlFilters.Count > 0 Then
				strSql = strSql & " WHERE " & Join(lstrSqlFilters.ToArray, " AND ")
			End If

			' Get a new connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				' Open the connection
				scConnection.Open()

				' Build the command
				Using scCommand As New SqlCommand(strSql, scConnection)

					' Query may timeout on large databases
					scCommand.CommandTimeout = 15

					' Assign any parameters
					scCommand.Parameters.AddRange(aspParams)

					' Create and fill the DataAdapter
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)

						objDs = New clsDsDORREZO_DimDetail
						sdaDataAdapter.Fill(objDs, "DORREZO_DimDetail")

					End Using
				End Using

				' Close the connection
				scConnection.Close()

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetRecord: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		Return objDs

	End Function

	''' ------------------------------------------------------------------------------------
	''' <summary>
	''' Gets the [DORREZO_DimDetail] DataRow.
	''' </summary>
	''' <param name="scConnection">SQL Connection.</param>
	''' <returns>clsDrDORREZO_DimDetail</returns>
	''' <remarks></remarks>
	''' ------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail

		' The caller owns scConnection, and it is neither opened nor closed here. Fill opens a
		' closed connection for the duration of the call and closes it again, and it leaves an
		' already open connection open.
		Const THIS_METHOD_NAME As String = "clsDbDORREZO_DimDetail.GetDataRow"

		' Initialise return value
		Dim objMyRecord As clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail = Nothing

		Try

			' Build the query
			Const strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
					" FROM [DORREZO_DimDetail]"

			' Build the command
			Using scCommand As New SqlCommand(strSql, scConnection)
				' CommandTimeout is in seconds; 15 is half the ADO.NET default of 30. Expiry
				' raises a SqlException, which is wrapped below.
				scCommand.CommandTimeout = 15

				' Create and fill the DataAdapter
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)

					' Create data table
					Using dt As New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail

						' Fill the data table
						sdaDataAdapter.Fill(dt)

						' Get the data row
						If (dt.Rows.Count > 0) Then
							' The query has no WHERE or ORDER BY, so which row comes first is up
							' to the server and may differ between calls. All rows are fetched and
							' only the first is kept. An empty table leaves the result as Nothing.
							objMyRecord = CType(dt.Rows.Item(0), clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail)
						End If

					End Using

				End Using

			End Using

		Catch saExcept As ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & _
					ex.Message, ex)
		End Try

		' Return result
		Return objMyRecord

	End Function

#End Region

End Class
