' Builds parameterized SELECT statements over the ItemClass table and runs them against SQL
' Server, returning either a filled typed dataset or one typed row. The dataset methods open their
' own connection from modDeclarations.Settings.RmsConnectionString and close it before returning,
' while the GetDataRow overloads run on a connection the caller supplies. Criteria arrive as
' SqlParameter objects whose names, minus the '@', also serve as column names and are joined with
' AND. The Like variants switch string values to LIKE comparisons, and the Sort variants append an
' ORDER BY that must first pass a regular-expression check. Each method lets ThreadAbortException
' through and wraps any other failure in an ApplicationException with a prefixed message and the
' original as inner exception.
Partial Friend NotInheritable Class clsDbItemClass

#Region " Public Methods "

	''' <summary>Provides a strongly-typed dataset containing the records in the table that match the criteria.</summary>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass

		Try

			' Holds one WHERE term per parameter; the terms are joined with AND once the loop
			' ends.
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			' Each parameter name becomes both the column and the placeholder, so "@DepartmentID"
			' yields "[DepartmentID] = @DepartmentID". The name must match a real column, or the
			' server rejects the statement and the error comes back wrapped by the catch below.
			For Each tmpParam As SqlClient.SqlParameter In aspParams
				' The name is checked before any connection is opened, because the placeholder
				' text is taken from it and must be a T-SQL variable reference.
				If Not tmpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & tmpParam.ParameterName)
				lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] = " & tmpParam.ParameterName)
			Next
			' With no parameters no WHERE is added and the whole table is returned. With
			' @DepartmentID and @SupplierID the clause becomes " WHERE [DepartmentID] =
			' @DepartmentID AND [SupplierID] = @SupplierID".
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' A new connection per call; the Using blocks dispose the connection, command and
			' adapter even when Fill throws.
			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					' Command timeout is 15 seconds.
					cmdDb.CommandTimeout = 15
					' Attaching the same parameter objects binds each placeholder in the WHERE
					' text to its value, so the values never become part of the SQL string.
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						' The rows go into the "ItemClass" table of the typed dataset; when
						' nothing matches, the table is empty and the dataset is still returned.
						GetDataSet = New clsDsItemClass
						daDb.Fill(GetDataSet, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			' Rethrown unchanged so a thread abort is not disguised as a data error.
			Throw

		Catch ex As Exception
			' Any other failure, including a bad parameter name or column, is wrapped with the
			' table name and keeps the original exception as InnerException.
			Throw New System.ApplicationException("clsDbItemClass.GetDataSet: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>Provides a strongly-typed dataset containing the records in the table that match the criteria.</summary>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			' Builds the WHERE clause the same way as the ParamArray GetDataSet overload, with
			' equality only.
			For Each tmpParam As SqlClient.SqlParameter In aspParams
				If Not tmpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & tmpParam.ParameterName)
				lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] = " & tmpParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' strOrderBy is pasted into the SQL text, so it must pass this case-insensitive
			' pattern: a comma-separated list of column names, bare or in brackets (word
			' characters and spaces), optionally dot-qualified, each optionally followed by ASC or
			' DESC. "[Price] DESC, Description" passes; an empty string, quotes, semicolons,
			' parentheses or expressions fail and throw before connecting.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			' Added after the WHERE clause, since ORDER BY must come last in the statement.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetDataSetSort = New clsDsItemClass
						daDb.Fill(GetDataSetSort, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetDataSet: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>Provides a strongly-typed dataset containing the records in the table that match the criteria.</summary>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			For Each tmpParam As SqlClient.SqlParameter In aspParams
				If Not tmpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & tmpParam.ParameterName)
				' Only String values are compared with LIKE, so the caller supplies any wildcards,
				' e.g. "%bolt%". A Nothing or DBNull value is not a String and falls through to
				' "=".
				If TypeOf tmpParam.Value Is String Then
					lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] LIKE " & tmpParam.ParameterName)
				Else
					lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] = " & tmpParam.ParameterName)
				End If
			Next
			' Parameters @Description = "Red%" and @DepartmentID = 3 give " WHERE [Description]
			' LIKE @Description AND [DepartmentID] = @DepartmentID".
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetDataSetLike = New clsDsItemClass
						daDb.Fill(GetDataSetLike, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetDataSet: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>Provides a strongly-typed dataset containing the records in the table that match the criteria.</summary>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			' Combines the LIKE-for-strings criteria of GetDataSetLike with the validated ORDER BY
			' of GetDataSetSort.
			For Each tmpParam As SqlClient.SqlParameter In aspParams
				If Not tmpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & tmpParam.ParameterName)
				If TypeOf tmpParam.Value Is String Then
					lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] LIKE " & tmpParam.ParameterName)
				Else
					lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] = " & tmpParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' Same ORDER BY check as GetDataSetSort; it runs after the WHERE clause is built and
			' before any connection is opened.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetDataSetLikeSort = New clsDsItemClass
						daDb.Fill(GetDataSetLikeSort, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetDataSet: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>Provides a strongly-typed dataset containing the records in the table with the given ID.</summary>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsItemClass

		Try

			' The WHERE clause is fixed to the ID column, so the caller passes only the value.
			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID"

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument.
					cmdDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetDataSet = New clsDsItemClass
						daDb.Fill(GetDataSet, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetDataSet: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>Provides a strongly-typed dataset containing the records in the table with the given ID.</summary>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsItemClass

		Try

			' Validated before the SQL text is built, because strOrderBy is concatenated rather
			' than passed as a parameter.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			' The ORDER BY applies to whatever rows share the given ID.
			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetDataSetSort = New clsDsItemClass
						daDb.Fill(GetDataSetSort, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetDataSet: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Retrieves a single record from the database table.
	''' </summary>
	''' <returns>DataSet</returns>
	''' <remarks>
	''' Uses the value passed as the "ID" parameter as criteria in the WHERE clause.
	''' </remarks>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsItemClass

		Try

			' Runs the same query as GetDataSet(Integer); the difference is only in the method
			' name and the error prefix.
			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID"

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetRecord = New clsDsItemClass
						' Every row with the given ID is loaded into the dataset; callers read the
						' row from the "ItemClass" table.
						daDb.Fill(GetRecord, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetRecord: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Retrieves a single record from the database table.
	''' </summary>
	''' <returns>Dataset</returns>
	''' <remarks>
	''' The submitted SqlParameters are used to form the WHERE clause.
	''' </remarks>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			' Equality criteria built from the parameter names. The statement has no TOP clause,
			' so every matching row is loaded despite the method name.
			For Each tmpParam As SqlClient.SqlParameter In aspParams
				If Not tmpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & tmpParam.ParameterName)
				lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] = " & tmpParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetRecord = New clsDsItemClass
						daDb.Fill(GetRecord, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetRecord: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Retrieves a single record from the database table.
	''' </summary>
	''' <returns>Dataset</returns>
	''' <remarks>
	''' The submitted SqlParameters are used to form the WHERE clause.
	''' </remarks>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			For Each tmpParam As SqlClient.SqlParameter In aspParams
				If Not tmpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & tmpParam.ParameterName)
				' String values use LIKE and need caller-supplied wildcards; other values use "=".
				If TypeOf tmpParam.Value Is String Then
					lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] LIKE " & tmpParam.ParameterName)
				Else
					lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] = " & tmpParam.ParameterName)
				End If
			Next
			' With no parameters the whole table is loaded.
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnDb.Open()
				Using cmdDb As New SqlClient.SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
						GetRecordLike = New clsDsItemClass
						daDb.Fill(GetRecordLike, "ItemClass")
					End Using
				End Using
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetRecord: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>Provides a strongly-typed row from the table.</summary>
	''' <param name="scConnection">An open sql connection</param>
	''' <returns>DataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrItemClass

		Try

			' No WHERE clause, so the row returned is whichever one the server sends first for
			' this unordered query.
			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			' The caller's connection is used and never opened, closed or disposed here.
			' SqlDataAdapter.Fill opens a closed connection itself and closes it again, and it
			' leaves an open one open.
			Using cmdDb As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
					' Filling the typed table makes its rows clsDrItemClass instances, which lets
					' the cast below succeed.
					Using dtDb As New clsDtItemClass
						daDb.Fill(dtDb)
						' Only the first row is returned; if the table is empty the result is
						' never assigned and the function returns Nothing.
						If dtDb.Rows.Count > 0 Then GetDataRow = CType(dtDb.Rows(0), clsDrItemClass)
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetDataRow: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>Provides a strongly-typed row from the table.</summary>
	''' <param name="scConnection">An open sql connection</param>
	''' <param name="aspParams">An array of SqlParameters which will be used to form the WHERE clause</param>
	''' <returns>DataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemClass

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

			' Builds equality criteria from the parameter names, the same way as the ParamArray
			' GetDataSet overload.
			For Each tmpParam As SqlClient.SqlParameter In aspParams
				If Not tmpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & tmpParam.ParameterName)
				lstWhere.Add("[" & tmpParam.ParameterName.Trim("@"c) & "] = " & tmpParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cmdDb As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				' Binds the placeholders in the WHERE text to the caller's parameter objects on
				' the caller's connection.
				cmdDb.Parameters.AddRange(aspParams)
				Using daDb As New SqlClient.SqlDataAdapter(cmdDb)
					Using dtDb As New clsDtItemClass
						daDb.Fill(dtDb)
						' Returns Nothing when no row matches; when several match, only the first
						' as returned by the server is kept and the rest are discarded.
						If dtDb.Rows.Count > 0 Then GetDataRow = CType(dtDb.Rows(0), clsDrItemClass)
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbItemClass.GetDataRow: " & _
			  "Error retrieving data from table ""ItemClass"": " & ex.Message, ex)

		End Try

	End Function

#End Region

End Class
