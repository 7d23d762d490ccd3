' Reads rows from the DORREZO_DimDetail table, with each call opening and disposing its own
' SqlConnection built from modDeclarations.Settings.RmsConnectionString, so no state is shared
' between calls. Every method follows the same path: it builds the SELECT text, then binds the
' parameters, fills a new clsDtDORREZO_DimDetail through a SqlDataAdapter, and returns either the
' whole table or its first row. The WHERE clause comes either from a fixed [ID] = @ID test or from
' caller-supplied SqlParameters whose names double as column names, and the Like variants switch
' string values to LIKE. Any ORDER BY text passes through CheckOrderBy before it is appended.
' Failures come back as an ApplicationException wrapping the original, except
' ThreadAbortException, which passes through unchanged.
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbDORREZO_DimDetail
	 '''<summary>
	 ''' Returns a single DORREZO_DimDetail record from the database
	 '''</summary>
	 '''<param name="aspParams">Any number of SqlParameters to apply as criteria for SELECT statement</param>
	 Friend Shared Function GetDataRow(ParamArray aspParams As SqlClient.SqlParameter()) As clsDrDORREZO_DimDetail
		  ' Stays Nothing when the query matches no row, so an empty result reaches the caller as
		  ' Nothing rather than as an exception.
		  Dim drData As clsDrDORREZO_DimDetail = Nothing
		  Try
				Dim lstParamLines As New List(Of String)
				' The same seven columns are selected by every method in this file, so every table
				' filled here has one shape.
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
				For Each pmLoop As SqlClient.SqlParameter In aspParams
					 If pmLoop.ParameterName.StartsWith("@") = False Then
						  ' The name is also used as the placeholder in the SQL text, where T-SQL
						  ' needs the leading '@'. This exception is raised inside the Try, so the
						  ' caller receives it wrapped by the general handler below.
						  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmLoop.ParameterName)
					 End If
					 ' The parameter name, without its '@', becomes the column name, so "@DimID"
					 ' yields "[DimID] = @DimID". Names must therefore match DORREZO_DimDetail
					 ' columns. Trim strips '@' from both ends of the name.
					 lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] = " & pmLoop.ParameterName)
				Next
				' With no parameters there is no WHERE and the whole table is read. Passing
				' "@DimID" and "@Code" gives "WHERE [DimID] = @DimID AND [Code] = @Code", so all
				' criteria must hold together.
				If lstParamLines.Count > 0 Then
					 strSql &= " WHERE " & Join(lstParamLines.ToArray, " AND ")
				End If
				' A new connection is opened per call. The Using blocks release the command, the
				' adapter and the connection even when Fill throws.
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  ' Fifteen seconds; a slower query raises a SqlException, which the
						  ' handler below wraps like any other failure.
						  dbCmd.CommandTimeout = 15
						  ' The command's collection takes the caller's own SqlParameter objects.
						  ' ADO.NET allows a parameter in only one collection at a time, so each
						  ' call needs fresh parameter objects.
						  dbCmd.Parameters.AddRange(aspParams)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								Using dtData As New clsDtDORREZO_DimDetail
									 daData.Fill(dtData)
									 If dtData.Rows.Count > 0 Then
										  ' Only the first row is kept. With several matches and
										  ' no ORDER BY, the server decides which row comes first.
										  drData = CType(dtData.Rows(0), clsDrDORREZO_DimDetail)
									 End If
								End Using
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				' Rethrowing here, ahead of the general handler, keeps a thread abort from being
				' turned into an ApplicationException.
				Throw
		  Catch ex As Exception
				' The method and table names are prefixed to the message, and the original
				' exception is kept as InnerException for diagnosis.
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return drData
	 End Function

	 ''' <summary>
	 ''' Works like the parameter form of GetDataRow, except that string values are matched with
	 ''' LIKE, so callers put their own wildcards in the value.
	 ''' </summary>
	 Friend Shared Function GetDataRowLike(ParamArray aspParams As SqlClient.SqlParameter()) As clsDrDORREZO_DimDetail
		  Dim drData As clsDrDORREZO_DimDetail = Nothing
		  Try
				Dim lstParamLines As New List(Of String)
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
				For Each pmLoop As SqlClient.SqlParameter In aspParams
					 If pmLoop.ParameterName.StartsWith("@") = False Then
						  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmLoop.ParameterName)
					 End If
					 ' The comparison is chosen by the runtime type of the value. For example,
					 ' "@Code" holding "A%" becomes "[Code] LIKE @Code", while "@DimID" holding 5,
					 ' or a DBNull value, becomes "[DimID] = @DimID".
					 If TypeOf pmLoop.Value Is String Then
						  lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] LIKE " & pmLoop.ParameterName)
					 Else
						  lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] = " & pmLoop.ParameterName)
					 End If
				Next
				If lstParamLines.Count > 0 Then
					 strSql &= " WHERE " & Join(lstParamLines.ToArray, " AND ")
				End If
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  dbCmd.Parameters.AddRange(aspParams)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								Using dtData As New clsDtDORREZO_DimDetail
									 daData.Fill(dtData)
									 If dtData.Rows.Count > 0 Then
										  drData = CType(dtData.Rows(0), clsDrDORREZO_DimDetail)
									 End If
								End Using
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return drData
	 End Function

	 '''<summary>
	 ''' Returns a single DORREZO_DimDetail record from the database
	 '''</summary>
	 '''<param name="intID">intID value used to filter results</param>
	 Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrDORREZO_DimDetail
		  ' Returns Nothing when no row has this ID, and only the first row when more than one
		  ' does.
		  Dim drData As clsDrDORREZO_DimDetail = Nothing
		  Try
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
" FROM [DORREZO_DimDetail]" & _
" WHERE [ID] = @ID"
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  ' AddWithValue infers the SQL type from the Integer argument, so @ID is
						  ' sent as an int.
						  dbCmd.Parameters.AddWithValue("@ID", intID)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								Using dtData As New clsDtDORREZO_DimDetail
									 daData.Fill(dtData)
									 If dtData.Rows.Count > 0 Then
										  drData = CType(dtData.Rows(0), clsDrDORREZO_DimDetail)
									 End If
								End Using
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return drData
	 End Function

	 '''<summary>
	 ''' Returns a clsDtDORREZO_DimDetail
	 '''</summary>
	 Friend Shared Function GetDataTable() As clsDtDORREZO_DimDetail
		  ' Assigned only inside the connection block. Any failure leaves through the Throw in the
		  ' handlers, so Return never sees it unassigned.
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				' There is no WHERE and no ORDER BY, so every row is returned in whatever order
				' the server produces.
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
" FROM [DORREZO_DimDetail]"
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								' Created outside any Using because it is handed back to the
								' caller, who then owns it and disposes of it.
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 '''<summary>
	 ''' Returns a clsDtDORREZO_DimDetail
	 '''</summary>
	 '''<param name="strOrderBy">Sort expression that controls how the rows are ordered in the returned DataTable</param>
	 Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtDORREZO_DimDetail
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				' ORDER BY cannot take SQL parameters, so the caller's text is concatenated only
				' after CheckOrderBy has checked its shape. A blank sort falls back to [ID].
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
" FROM [DORREZO_DimDetail]" & _
" ORDER BY " & CheckOrderBy(strOrderBy)
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 '''<summary>
	 ''' Returns a clsDtDORREZO_DimDetail
	 '''</summary>
	 '''<param name="aspParams">Any number of SqlParameters to apply as criteria for SELECT statement</param>
	 Friend Shared Function GetDataTable(ParamArray aspParams As SqlClient.SqlParameter()) As clsDtDORREZO_DimDetail
		  ' Uses the same equality WHERE as the parameter form of GetDataRow but returns every
		  ' matching row instead of the first.
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				Dim lstParamLines As New List(Of String)
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
				For Each pmLoop As SqlClient.SqlParameter In aspParams
					 If pmLoop.ParameterName.StartsWith("@") = False Then
						  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmLoop.ParameterName)
					 End If
					 lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] = " & pmLoop.ParameterName)
				Next
				If lstParamLines.Count > 0 Then
					 strSql &= " WHERE " & Join(lstParamLines.ToArray, " AND ")
				End If
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  dbCmd.Parameters.AddRange(aspParams)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 '''<summary>
	 ''' Returns a clsDtDORREZO_DimDetail
	 '''</summary>
	 '''<param name="strOrderBy">Sort expression that controls how the rows are ordered in the returned DataTable</param>
	 '''<param name="aspParams">Any number of SqlParameters to apply as criteria for SELECT statement</param>
	 Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ParamArray aspParams As SqlClient.SqlParameter()) As clsDtDORREZO_DimDetail
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				Dim lstParamLines As New List(Of String)
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
				For Each pmLoop As SqlClient.SqlParameter In aspParams
					 If pmLoop.ParameterName.StartsWith("@") = False Then
						  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmLoop.ParameterName)
					 End If
					 lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] = " & pmLoop.ParameterName)
				Next
				' WHERE must come before ORDER BY in T-SQL, so the criteria are appended first and
				' the checked sort text after them.
				If lstParamLines.Count > 0 Then
					 strSql &= " WHERE " & Join(lstParamLines.ToArray, " AND ")
				End If
				' For example, strOrderBy "Sequence DESC" with "@DimID" gives "... WHERE [DimID] =
				' @DimID ORDER BY Sequence DESC".
				strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  dbCmd.Parameters.AddRange(aspParams)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 ''' <summary>
	 ''' Combines the LIKE-for-strings rule of GetDataRowLike with the all-rows result of the
	 ''' parameter form of GetDataTable.
	 ''' </summary>
	 Friend Shared Function GetDataTableLike(ParamArray aspParams As SqlClient.SqlParameter()) As clsDtDORREZO_DimDetail
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				Dim lstParamLines As New List(Of String)
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
				For Each pmLoop As SqlClient.SqlParameter In aspParams
					 If pmLoop.ParameterName.StartsWith("@") = False Then
						  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmLoop.ParameterName)
					 End If
					 ' Only a String value switches to LIKE, so numeric criteria such as
					 ' "@Sequence" keep exact matching.
					 If TypeOf pmLoop.Value Is String Then
						  lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] LIKE " & pmLoop.ParameterName)
					 Else
						  lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] = " & pmLoop.ParameterName)
					 End If
				Next
				If lstParamLines.Count > 0 Then
					 strSql &= " WHERE " & Join(lstParamLines.ToArray, " AND ")
				End If
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  dbCmd.Parameters.AddRange(aspParams)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 ''' <summary>
	 ''' Same as GetDataTableLike plus an ORDER BY. The sort text is checked by CheckOrderBy after
	 ''' the WHERE has been built.
	 ''' </summary>
	 Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ParamArray aspParams As SqlClient.SqlParameter()) As clsDtDORREZO_DimDetail
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				Dim lstParamLines As New List(Of String)
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
				For Each pmLoop As SqlClient.SqlParameter In aspParams
					 If pmLoop.ParameterName.StartsWith("@") = False Then
						  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmLoop.ParameterName)
					 End If
					 If TypeOf pmLoop.Value Is String Then
						  lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] LIKE " & pmLoop.ParameterName)
					 Else
						  lstParamLines.Add("[" & pmLoop.ParameterName.Trim("@"c) & "] = " & pmLoop.ParameterName)
					 End If
				Next
				If lstParamLines.Count > 0 Then
					 strSql &= " WHERE " & Join(lstParamLines.ToArray, " AND ")
				End If
				' This appends even when no criteria were given, which yields "SELECT ... FROM
				' [DORREZO_DimDetail] ORDER BY ...", a valid query.
				strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  dbCmd.Parameters.AddRange(aspParams)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 ''' <summary>
	 ''' Returns a table rather than a row for the ID lookup. It holds zero rows when the ID is
	 ''' absent, and it is never Nothing on success.
	 ''' </summary>
	 Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtDORREZO_DimDetail
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
" FROM [DORREZO_DimDetail]" & _
" WHERE [ID] = @ID"
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  ' The value is bound as a parameter rather than concatenated, so intID
						  ' never becomes part of the SQL text.
						  dbCmd.Parameters.AddWithValue("@ID", intID)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 ''' <summary>
	 ''' Adds a sort to the ID lookup. The sort text is checked by CheckOrderBy before the query is
	 ''' built.
	 ''' </summary>
	 Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtDORREZO_DimDetail
		  Dim dtData As clsDtDORREZO_DimDetail
		  Try
				Dim strSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]" & _
" FROM [DORREZO_DimDetail]" & _
" WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
				Using dbConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
					 dbConn.Open()
					 Using dbCmd As New SqlClient.SqlCommand(strSql, dbConn)
						  dbCmd.CommandTimeout = 15
						  dbCmd.Parameters.AddWithValue("@ID", intID)
						  Using daData As New SqlClient.SqlDataAdapter(dbCmd)
								dtData = New clsDtDORREZO_DimDetail
								daData.Fill(dtData)
						  End Using
					 End Using
					 dbConn.Close()
				End Using
		  Catch ex As ThreadAbortException
				Throw
		  Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		  End Try
		  Return dtData
	 End Function

	 '''<summary>
	 ''' Checks that a sort expression holds only column names, each with an optional ASC or DESC
	 '''</summary>
	 '''<param name="strOrderBy">Sort expression to check</param>
	 Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		  ' Null or blank input falls back to sorting by [ID], without the pattern check.
		  If String.IsNullOrWhiteSpace(strOrderBy) Then
				' The fallback is a bracketed column name that already satisfies the pattern
				' below.
				Return "[ID]"
		  End If
		  ' Each comma-separated item is trimmed and checked on its own. "Code DESC, [Sequence]"
		  ' passes, because each item is a plain or bracketed word with an optional ASC or DESC.
		  ' "Code," fails, because the empty item after the comma does not match.
		  For Each strItem As String In strOrderBy.Split(","c)
				' An item may be a one- or two-part name joined by a dot, such as
				' "DORREZO_DimDetail.Code". \w excludes spaces and punctuation, and IgnoreCase
				' also accepts "asc" and "desc".
				If Not Regex.IsMatch(strItem.Trim, "^(\[\w+\]|\w+)(\.(\[\w+\]|\w+))?(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase) Then
					 Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
				End If
		  Next
		  ' The caller's original string is returned unchanged, including its spacing and case,
		  ' once every item has matched.
		  Return strOrderBy
	 End Function

End Class
