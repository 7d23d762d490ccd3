Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCustomButtons

#Region "Public Methods - Chunk 2 - Select"

	''' <summary>
	''' Fill a DataTable based on the primary key
	''' </summary>
	''' <returns>A populated strongly typed DataTable</returns>
	''' <remarks>This function assumes the table has ONLY ONE primary key, 
	''' not part of a composite primary key. If this assumption is incorrect, 
	''' feel free to modify the code so that it properly returns the intended 
	''' DataTable</remarks>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtCustomButtons

		Try

			' Get the data
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons] " & _
				"WHERE [ID] = @ID"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					' A query running longer than 15 seconds fails with a SqlException, which the
					' Catch below wraps.
					sqlComm.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as int.
					sqlComm.Parameters.AddWithValue("@ID", intID)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim dt As New clsDtCustomButtons
						' Fill maps result columns to the typed table's columns by name. The
						' SELECT list and the clsDtCustomButtons schema must stay in step, or
						' unmatched columns are added as new untyped columns.
						sqlDa.Fill(dt)

						' The filled table holds its rows in memory, so it stays usable after the
						' adapter, command and connection are disposed.
						GetDataTable = dt
					End Using

				End Using

				' This runs only on success. On an exception, leaving the Using block still closes
				' the connection.
				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrown as is, so an aborting thread is not reported as a data retrieval error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataTable: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fill a DataTable based on the primary key, and sort it by
	''' the specified SortExpression. Essentially the exact same
	''' as "GetDataTable", except it's got that nice little touch
	''' which allows you to get a sorted list by simply using a
	''' different function.
	''' </summary>
	''' <returns>A typed DataTable</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCustomButtons

		' The SQL, including the ValidateOrderBy call, is built inside the Try. A rejected sort
		' expression therefore reaches the caller as an ApplicationException wrapping the
		' ArgumentException.
		Try

			' Get the data
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons] " & _
				"WHERE [ID] = @ID " & _
				"ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim dt As New clsDtCustomButtons
						sqlDa.Fill(dt)

						GetDataTableSort = dt
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataTable: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset with all records in the CustomButtons table
	''' </summary>
	''' <returns>A strongly typed DataSet</returns>
	Friend Shared Function GetDataSet() As clsDsCustomButtons

		Try

			' Get the data
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons]"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						' The source table name must match the typed DataSet's table name. With
						' any other name, Fill adds a separate untyped table and the typed
						' CustomButtons table stays empty.
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSet = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a sorted, populated dataset with all records in the CustomButtons table
	''' </summary>
	''' <returns>A strongly typed DataSet</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCustomButtons

		' The SQL, including the ValidateOrderBy call, is built inside the Try. A rejected sort
		' expression therefore reaches the caller as an ApplicationException wrapping the
		' ArgumentException.
		Try

			' Get the data
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons] " & _
				"ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSetSort = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset with all records in the CustomButtons table based on the provided WHERE parameters
	''' </summary>
	''' <returns>A strongly typed DataSet</returns>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons

		Try
			' Build the WHERE parameters based on the provided parameter collection
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons]"
			' Every name is checked before a connection is opened, so a badly named parameter
			' fails without touching the database.
			For Each sqlParam As SqlParameter In aspParams
				' Validate that the parameter name starts with an "@"
				If Not sqlParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try, so the Catch below wraps it. Callers receive
					' it as the inner exception of an ApplicationException.
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & sqlParam.ParameterName)
				End If
				' The column name is taken from the parameter name with the '@' trimmed, so each
				' parameter must be named after a CustomButtons column. For example "@Caption"
				' becomes "[Caption] = @Caption".
				lstParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			' With no parameters there is no WHERE clause and every row is returned. With two
			' parameters the clause reads "[Number] = @Number AND [Style] = @Style"; the
			' conditions are only ever combined with AND.
			If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					' These are the caller's own SqlParameter objects, not copies. A SqlParameter
					' can belong to only one parameter collection, so pass fresh parameter objects
					' on each call.
					sqlComm.Parameters.AddRange(aspParams)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						' The same parameter objects that built the WHERE text are bound here, so
						' the names in the SQL and in the collection always match.
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSet = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a sorted, populated dataset with all records in the CustomButtons table based on the provided WHERE parameters
	''' </summary>
	''' <returns>A strongly typed DataSet</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons

		Try
			' Build the WHERE parameters based on the provided parameter collection
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons]"
			For Each sqlParam As SqlParameter In aspParams
				' Validate that the parameter name starts with an "@"
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & sqlParam.ParameterName)
				End If
				lstParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' ORDER BY must come after the optional WHERE clause, so this line has to stay after
			' the parameter loop.
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSetSort = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset with all records in the CustomButtons table 
	''' based on the provided LIKE parameters. If the parameter value is of type 
	''' String, the LIKE command will be used. If not, it will be an equals comparison.
	''' </summary>
	''' <returns>A strongly typed DataSet</returns>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons

		Try
			' Build the WHERE parameters based on the provided parameter collection
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons]"
			For Each sqlParam As SqlParameter In aspParams
				' Validate that the parameter name starts with an "@"
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & sqlParam.ParameterName)
				End If
				' Only a String value switches to LIKE, and the caller supplies any wildcards. For
				' example "Sale%" matches every caption starting with "Sale", while a value
				' without '%' or '_' behaves like an equality test.
				If TypeOf sqlParam.Value Is String Then
					lstParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					' A DBNull value is not a String, so it lands here as "= @Name". Under the
					' default ANSI_NULLS setting that comparison matches no rows.
					lstParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSetLike = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a sorted, populated dataset with all records in the CustomButtons table 
	''' based on the provided LIKE parameters. If the parameter value is of type 
	''' String, the LIKE command will be used. If not, it will be an equals comparison.
	''' </summary>
	''' <returns>A strongly typed DataSet</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons

		Try
			' Build the WHERE parameters based on the provided parameter collection
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons]"
			For Each sqlParam As SqlParameter In aspParams
				' Validate that the parameter name starts with an "@"
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & sqlParam.ParameterName)
				End If
				If TypeOf sqlParam.Value Is String Then
					lstParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					lstParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' ORDER BY must come after the optional WHERE clause, so this line has to stay after
			' the parameter loop.
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSetLikeSort = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fill a DataSet based on the primary key
	''' </summary>
	''' <returns>A populated strongly typed DataSet</returns>
	''' <remarks>This function assumes the table has ONLY ONE primary key, 
	''' not part of a composite primary key. If this assumption is incorrect, 
	''' feel free to modify the code so that it properly returns the intended 
	''' DataSet</remarks>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsCustomButtons

		Try

			' Get the data
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons] " & _
				"WHERE [ID] = @ID"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSet = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fill a DataSet based on the primary key, and sort it by
	''' the specified SortExpression. Essentially the exact same
	''' as "GetDataSet", except it's got that nice little touch
	''' which allows you to get a sorted list by simply using a
	''' different function.
	''' </summary>
	''' <returns>A typed DataSet</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsCustomButtons

		Try

			' Get the data
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons] " & _
				"WHERE [ID] = @ID " & _
				"ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons
						sqlDa.Fill(ds, "CustomButtons")

						GetDataSetSort = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fill a DataSet based on the primary key, including the BLOB column
	''' </summary>
	''' <returns>A populated strongly typed DataSet</returns>
	''' <remarks>This function assumes the table has ONLY ONE primary key, 
	''' not part of a composite primary key. If this assumption is incorrect, 
	''' feel free to modify the code so that it properly returns the intended 
	''' DataSet</remarks>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsCustomButtons

		Try

			' Get the data
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons] " & _
				"WHERE [ID] = @ID"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons

						sqlDa.Fill(ds, "CustomButtons")

						GetRecord = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetRecord: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fill a DataSet including the BLOB column and based on the provided WHERE parameters
	''' </summary>
	''' <returns>A populated strongly typed DataSet</returns>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons

		Try
			' Build the WHERE parameters based on the provided parameter collection
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], " & _
				"[DBTimeStamp], [HQID], [MaskColor], [UseMask] " & _
				"FROM [CustomButtons]"
			For Each sqlParam As SqlParameter In aspParams
				' Validate that the parameter name starts with an "@"
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						"Parameter: " & sqlParam.ParameterName)
				End If
				lstParams.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

				sqlConn.Open()

				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)

					Using sqlDa As New SqlDataAdapter(sqlComm)
						Dim ds As New clsDsCustomButtons

						sqlDa.Fill(ds, "CustomButtons")

						GetRecord = ds
					End Using

				End Using

				sqlConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetRecord: " & _
				"Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Makes sure a sort expression holds only column names, brackets, commas, dots and sort directions
	''' </summary>
	Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
		' A null or empty expression is returned unchanged without checking. The callers always
		' prefix it with "ORDER BY ", so the sort methods expect a non-empty expression.
		If String.IsNullOrEmpty(strOrderBy) Then Return strOrderBy
		' Only word characters, whitespace, square brackets, commas and dots may appear, and the
		' anchors apply the check to the whole string. For example "[Caption] DESC, Number"
		' passes, while "Number;" is rejected because of the semicolon. The expression is returned
		' as given and concatenated into the SQL text, so any column name it holds must exist in
		' CustomButtons or the server rejects the query.
		If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
			Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
		End If
		Return strOrderBy
	End Function

#End Region

End Class
