' Reads rows of the Import table into typed table, row and data-set objects. Every method builds a
' SELECT over the same five columns and opens its own connection from
' Settings.RmsConnectionString. It runs the command with a 15-second timeout, fills the result
' through a SqlDataAdapter and returns it. Filters come from an ID, or from named SqlParameters
' that map to columns by equality, or by LIKE for string values in the Like variants. The Sort
' variants append the caller's text as an ORDER BY clause. No state is shared between calls, and
' all failures except thread aborts reach the caller wrapped in an ApplicationException.
Partial Friend NotInheritable Class clsDbImport

#Region " GetDataRow Methods "

	''' <summary>
	''' Returns the first row whose ID matches, or Nothing when the query finds no row, so callers
	''' must check for Nothing before using the result.
	''' </summary>
	Friend Shared Overloads Function GetDataRow(ByVal intID As Integer) As clsDbImport.clsDrImport
		Dim drResult As clsDbImport.clsDrImport = Nothing

		Try
			' The ID is sent as the @ID parameter bound below rather than written into the SQL
			' text.
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] WHERE [ID] = @ID"

			' A new connection is opened per call and the Using block disposes it even when an
			' exception leaves the block early.
			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					' A query running past 15 seconds raises a SqlException, which the general
					' Catch below turns into an ApplicationException.
					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						Using dtResult As New clsDbImport.clsDtImport
							' Filling the typed table maps result columns by name onto its defined
							' columns.
							daAdapter.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then
								' The cast succeeds only because clsDtImport produces clsDrImport
								' rows. An InvalidCastException here would be wrapped by the
								' general Catch. If several rows shared one ID, only the first
								' would be kept.
								drResult = CType(dtResult.Rows(0), clsDbImport.clsDrImport)
							End If
						End Using

					End Using

				End Using
				' Close runs here only on the success path; on failure the Using disposal closes
				' the connection instead.
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so they are not wrapped into an
			' ApplicationException by the next Catch.
			Throw

		Catch ex As Exception
			' Every other failure, including SQL errors and a failed cast, is rethrown with the
			' original exception kept as InnerException and its message appended.
			Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		' Still Nothing when the query returned zero rows.
		Return drResult
	End Function

#End Region

#Region " GetDataTable Methods "

	''' <summary>
	''' Loads every row of the table with no filter and no ORDER BY, so row order is whatever the
	''' server returns.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						' If Open or command setup throws first, the table is never created, but
						' the exception is rethrown before the Return is reached.
						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function

	''' <summary>
	''' strOrderBy is placed verbatim after ORDER BY and must be a valid SQL ordering list, for
	''' example "[Date] DESC, [ID]". An empty string leaves a bare "ORDER BY", which the server
	''' rejects and which surfaces as an ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] ORDER BY " & strOrderBy

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function

	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			' Append filters for provided Column/Parameters
			For Each prmParam As SqlClient.SqlParameter In aspParams
				' The name check runs before any connection is opened. Because the Throw sits
				' inside the Try, the general Catch wraps this ApplicationException once more with
				' the method prefix.
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' Trim("@"c) strips @ characters from both ends, so "@Type" yields column "Type"
				' while the placeholder keeps the full "@Type".
				lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			' With zero parameters no WHERE clause is added and the query returns every row.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					' The same parameter objects that named the columns supply the values. A
					' SqlParameter can belong to only one command's collection at a time, so pass
					' fresh parameter objects on each call.
					dbCmd.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function

	''' <summary>
	''' Combines the equality filters of the ParamArray overload with the ordering text of
	''' GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			' Append filters for provided Column/Parameters
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' ORDER BY is appended only after the optional WHERE clause, because SQL requires that
			' sequence.
			strSql &= " ORDER BY " & strOrderBy

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function

	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			' Append filters for provided Column/Parameters
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' The branch depends on the runtime type of Value. A Nothing or DBNull value is
				' not a String and therefore takes the equality branch.
				If TypeOf prmParam.Value Is String Then
					lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function

	''' <summary>
	''' Same LIKE/equality filter building as GetDataTableLike, followed by the caller's ORDER BY
	''' text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			' Append filters for provided Column/Parameters
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				If TypeOf prmParam.Value Is String Then
					lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' Appended after the WHERE clause, with strOrderBy inserted as given.
			strSql &= " ORDER BY " & strOrderBy

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function

	''' <summary>
	''' Runs the same query as GetDataRow but returns the whole typed table. It yields an empty
	''' table rather than Nothing when no row matches.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] WHERE [ID] = @ID"

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function

	''' <summary>
	''' Filters by ID like the overload above, then appends the caller's ordering text after the
	''' WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDbImport.clsDtImport
		Dim dtResult As clsDbImport.clsDtImport = Nothing

		Try
			' The ORDER BY text follows the fixed "WHERE [ID] = @ID" clause.
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dtResult = New clsDbImport.clsDtImport
						daAdapter.Fill(dtResult)

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dtResult
	End Function
#End Region

#Region " GetDataSet Methods "

	''' <summary>
	''' Returns all rows loaded into a new clsDsImport rather than a standalone table, with no
	''' filter or order.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsImport
		Dim dsResult As clsDsImport = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dsResult = New clsDsImport()
						' Fill with a table name loads rows into the data set's table named
						' Import, adding a table by that name if the data set has none.
						daAdapter.Fill(dsResult, "Import")

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dsResult
	End Function

	''' <summary>
	''' Data-set counterpart of GetDataTableSort; strOrderBy is appended verbatim after ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsImport
		Dim dsResult As clsDsImport = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] ORDER BY " & strOrderBy

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dsResult = New clsDsImport()
						daAdapter.Fill(dsResult, "Import")

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dsResult
	End Function

	''' <summary>
	''' Data-set counterpart of the ParamArray GetDataTable overload. Every parameter becomes an
	''' equality condition joined with AND, and no LIKE matching is applied here.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsImport
		Dim dsResult As clsDsImport = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			' Append filters for provided Column/Parameters
			For Each prmParam As SqlClient.SqlParameter In aspParams
				' Rejects names without a leading @ before connecting, and the general Catch
				' rewraps this exception with the GetDataSet prefix.
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					' The caller's parameter objects are attached to this command, so each one
					' must not already belong to another command's collection.
					dbCmd.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dsResult = New clsDsImport()
						daAdapter.Fill(dsResult, "Import")

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dsResult
	End Function

	''' <summary>
	''' Builds the equality WHERE clause from the parameters, then adds the ORDER BY text, and fills
	''' the rows into the data set's Import table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsImport
		Dim dsResult As clsDsImport = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"

			' Append filters for provided Column/Parameters
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The ordering text comes last so it follows any WHERE clause; with no parameters it
			' follows the FROM clause directly.
			strSql &= " ORDER BY " & strOrderBy

			Using dbConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				dbConn.Open()
				Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)

					dbCmd.CommandTimeout = 15
					dbCmd.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(dbCmd)

						dsResult = New clsDsImport()
						daAdapter.Fill(dsResult, "Import")

					End Using

				End Using
				dbConn.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)

		End Try

		Return dsResult
	End Function
#End Region

End Class
