' Reads rows from the DORREZO_Dimension table through SQL Server and returns them as a single row,
' a typed data table or a typed data set. Every method builds a SELECT over the same four columns,
' opens its own connection from Settings.RmsConnectionString, fills the result through a
' SqlDataAdapter and closes the connection before returning, so no connection state is shared
' between calls. Filtered overloads turn each SqlParameter's name into a column condition, and
' sorted overloads append a caller-supplied ORDER BY clause only after CheckOrderBy accepts it.
' Any failure other than a thread abort is rethrown as an ApplicationException that keeps the
' original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_Dimension

#Region " Custom Code "

	''' <summary>
	''' Checks the sort text before it is concatenated into SQL, since ORDER BY cannot be passed as
	''' a parameter. A Nothing value is not checked and returns at once.
	''' </summary>
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
		' The pattern accepts one or more comma-separated items, each made of word characters,
		' square brackets or dots, with an optional ASC or DESC in any letter case. For example
		' "Title DESC, [ID]" passes, while "Title; DELETE" fails on the semicolon and the space
		' before DELETE.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, _
		 "^\s*[\w\[\]\.]+(\s+(ASC|DESC))?(\s*,\s*[\w\[\]\.]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
			' The callers run this inside their Try blocks, so this exception reaches their caller
			' wrapped in a second ApplicationException. It is raised before any connection is
			' opened.
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If
	End Sub

#End Region

#Region " CRUD Operations "

    ''' <summary>
    ''' Returns the first row whose ID equals intID, or Nothing when no row matches. The row is
    ''' taken from a typed table that exists only inside the Using block.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrDORREZO_Dimension
		Dim drReturn As clsDrDORREZO_Dimension = Nothing

		Try

			Dim strSql As String
			strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int parameter.
					cmdSql.Parameters.AddWithValue("@ID", intID)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						Using dtReturn As New clsDtDORREZO_Dimension
							daSql.Fill(dtReturn)

							' Only row 0 is returned. If several rows share the same ID, the
							' others are dropped.
							If dtReturn.Rows.Count > 0 Then
								drReturn = dtReturn.Rows(0)
							End If
						End Using
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so that it keeps its own type instead of being
			' wrapped by the next Catch.
			Throw

		Catch ex As Exception
			' Wraps every other failure, including connection, SQL and validation errors. The
			' original exception stays available as InnerException.
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return drReturn
	End Function

    ''' <summary>
    ''' Returns every row of the table in a new typed table, with no filter and no sort.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			Dim strSql As String
			strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Returns every row sorted by strOrderBy, which is validated by CheckOrderBy before it is
    ''' placed after ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String) _
     As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			' Validation comes before the SQL is built, so rejected text never reaches the
			' command.
			CheckOrderBy(strOrderBy)

			Dim strSql As String
			strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] ORDER BY " & strOrderBy

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15


					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Builds an equality filter from the parameters. Each parameter name minus its "@" must be a
    ''' column name, and all conditions are joined with AND.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

			For Each spParam In aspParams
				' Names without a leading "@" are rejected because the same name is used both as
				' the placeholder in the SQL and, once trimmed, as the bracketed column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, parameters "@Title" and "@Type" give "[Title] = @Title" and "[Type]
				' = @Type". Trim removes "@" from both ends of the name, not only the start.
				lstWhere.Add("[" & spParam.ParameterName.Trim( _
				 New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			' With no parameters the query has no WHERE clause and returns every row.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					' The same parameter objects are attached to the command, so the placeholders
					' built above are bound to their values by name.
					cmdSql.Parameters.AddRange(aspParams)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray overload with a validated sort. A call such
    ''' as GetDataTableSort("Title", 5) binds to the intID overload below instead of this one.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
     As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim( _
				 New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' The ORDER BY is appended after the WHERE clause because SQL requires that order.
			' Here the check runs only after the filter has been built.
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					cmdSql.Parameters.AddRange(aspParams)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Filters like the ParamArray GetDataTable overload, but a parameter whose Value is a String
    ''' is compared with LIKE. Any wildcards must be inside the value itself.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, @Title with value "Bl%" gives "[Title] LIKE @Title", while @Type
				' with an Integer 3 gives "[Type] = @Type". A DBNull or Nothing value is not a
				' String, so it falls to the equality branch.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					cmdSql.Parameters.AddRange(aspParams)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Applies the same LIKE-or-equality rule as GetDataTableLike, then adds a validated ORDER BY
    ''' after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
     As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' An empty parameter list still produces a valid query here: the full table with only
			' the ORDER BY added.
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					cmdSql.Parameters.AddRange(aspParams)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID as a typed table. The table is empty rather than
    ''' Nothing when no row matches, unlike GetDataRow.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			Dim strSql As String
			strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					cmdSql.Parameters.AddWithValue("@ID", intID)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Same ID filter as the overload above, with the validated sort text appended after the WHERE
    ''' clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer) _
     As clsDtDORREZO_Dimension
		Dim dtReturn As clsDtDORREZO_Dimension

		Try

			CheckOrderBy(strOrderBy)

			Dim strSql As String
			strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					cmdSql.Parameters.AddWithValue("@ID", intID)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtReturn = New clsDtDORREZO_Dimension
						daSql.Fill(dtReturn)
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dtReturn
	End Function

    ''' <summary>
    ''' Returns every row inside a new typed data set instead of a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsDORREZO_Dimension
		Dim dsReturn As clsDsDORREZO_Dimension

		Try

			Dim strSql As String
			strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dsReturn = New clsDsDORREZO_Dimension
						' Naming the source table puts the rows into the data set's
						' "DORREZO_Dimension" table rather than a default table called "Table".
						daSql.Fill(dsReturn, "DORREZO_Dimension")
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dsReturn
	End Function

    ''' <summary>
    ''' Data set version of the unfiltered sorted query. It uses the same CheckOrderBy rule and the
    ''' same table name in Fill.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String) _
     As clsDsDORREZO_Dimension
		Dim dsReturn As clsDsDORREZO_Dimension

		Try

			' Validation happens before the SQL string is built and before any connection is
			' opened.
			CheckOrderBy(strOrderBy)

			Dim strSql As String
			strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] ORDER BY " & strOrderBy

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dsReturn = New clsDsDORREZO_Dimension
						daSql.Fill(dsReturn, "DORREZO_Dimension")
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dsReturn
	End Function

    ''' <summary>
    ''' Data set version of the equality filter. It uses the same "@" rule, AND joining and
    ''' empty-list behaviour as the ParamArray GetDataTable overload.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_Dimension
		Dim dsReturn As clsDsDORREZO_Dimension

		Try

			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim( _
				 New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, cnSql)
					cmdSql.CommandTimeout = 15

					' The parameters are added only after the WHERE text is complete, so every
					' placeholder in the SQL has a matching parameter.
					cmdSql.Parameters.AddRange(aspParams)

					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dsReturn = New clsDsDORREZO_Dimension
						daSql.Fill(dsReturn, "DORREZO_Dimension")
					End Using

				End Using

				cnSql.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & _
			 ex.Message, ex)

		End Try

		Return dsReturn
	End Function

#End Region

End Class
