' Reads rows of the DimensionAttribute table through SqlClient into a new clsDsDimensionAttribute,
' or into a single typed row. Each function builds a SELECT over the same six columns and may add
' a WHERE clause. That clause is built from SqlParameters the caller supplies, using equality, or
' LIKE for string values in the Like variants. A function may also add an ORDER BY that
' CheckOrderBy must accept first. The query runs on a connection to
' modDeclarations.Settings.RmsConnectionString with a 15-second timeout and fills the
' "DimensionAttribute" table. ThreadAbortException passes through unchanged, any other failure is
' wrapped in an ApplicationException, and GetDataRow instead works on a connection the caller
' supplies.
Partial Friend NotInheritable Class clsDbDimensionAttribute

#Region "GetDataSet Functions"

	''' <summary>
	''' Retrieve the records into a DataSet
	''' </summary>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs.</exception>
	Friend Shared Function GetDataSet() As clsDsDimensionAttribute
		' With no WHERE and no ORDER BY, every row of the table is returned, in whatever order the
		' server produces.
		Const strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			' The connection lives only for this call, so the returned dataset is disconnected.
			' The nested Using blocks dispose the adapter, command and connection even when Fill
			' throws, before the Catch below sees the error.
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					' A query running longer than 15 seconds raises a SqlException, which the
					' general Catch wraps like any other failure.
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						' Assigning to the function name sets the return value. If Fill then
						' throws, the function exits through the Catch with an exception, so a
						' partly filled dataset never reaches the caller.
						GetDataSet = New clsDsDimensionAttribute
						' The table name "DimensionAttribute" makes the adapter put the rows into
						' the dataset table of that name rather than a default "Table".
						sdaAdapter.Fill(GetDataSet, "DimensionAttribute")
					End Using
				End Using
				' Dispose at End Using would also close the connection; the explicit Close just
				' does it first.
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			' Caught ahead of the general handler so a thread abort keeps its own type instead of
			' becoming an ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is appended after
			' the method label so the cause shows in one string.
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieve the records into a DataSet sorted by the supplied Order By clause
	''' </summary>
	''' <param name="strOrderBy">Order By clause</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs.</exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsDimensionAttribute
		Const strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			' Runs inside the Try and before any connection opens, so a rejected clause never
			' reaches the server. Its ApplicationException is caught by the general handler below
			' and wrapped again, giving a nested message.
			CheckOrderBy(strOrderBy)
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				' Column names cannot be passed as SQL parameters, so the clause is concatenated
				' into the text, and CheckOrderBy is the only gate on what is appended. Example:
				' "DisplayOrder, Code DESC" yields "... FROM [DimensionAttribute] ORDER BY
				' DisplayOrder, Code DESC".
				Using scCommand As New SqlClient.SqlCommand(strSQL & " ORDER BY " & strOrderBy, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetDataSetSort, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Retrieve Dimension Attributes as a dataset, filtered by the supplied parameters.
	''' </summary>
	''' <param name="aspParams">Array of SqlParameters used as column filters</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		' Collects one predicate per supplied parameter, later joined with AND.
		Dim alsCriteria As New List(Of String)
		Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			' Each parameter name serves both as the SQL placeholder and, without its "@", as the
			' column name. With no arguments the loop does nothing and all rows are returned. A
			' Nothing element fails at ParameterName and is wrapped by the general handler.
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' Trim removes "@" from both ends. Example: parameters @DimensionId = 4 and @Code
				' = "X" produce "WHERE [DimensionId] = @DimensionId AND [Code] = @Code".
				alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			If alsCriteria.Count > 0 Then
				' The WHERE keyword is added only when there is at least one predicate, so an
				' empty array never produces a dangling "WHERE".
				strSQL &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' AddRange attaches the caller's own SqlParameter objects, whose names already
					' match the placeholders built above. ADO.NET lets a parameter belong to only
					' one command's collection, so each call needs fresh parameter objects.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSet = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetDataSet, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Retrieve Dimension Attributes as a dataset, filtered by the supplied parameters and sorted by the supplied Order By clause.
	''' </summary>
	''' <param name="strOrderBy">Order By clause</param>
	''' <param name="aspParams">Array of SqlParameters used as column filters</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		' Same filter building as the unsorted overload, with the validated ORDER BY added after
		' the WHERE.
		Dim alsCriteria As New List(Of String)
		Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			If alsCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")
			End If
			' Validated after the filter loop but still before the connection opens. A bad
			' parameter name is therefore reported before a bad Order By clause.
			CheckOrderBy(strOrderBy)
			' Appended after the WHERE because SQL requires ORDER BY to follow it. Example:
			' @DimensionId with "Code" gives "... WHERE [DimensionId] = @DimensionId ORDER BY
			' Code".
			strSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetDataSetSort, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieve Dimension Attributes as a dataset, filtered by the supplied parameters using LIKE.
	''' </summary>
	''' <param name="aspParams">Array of SqlParameters used as column filters</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	''' <remarks>LIKE parameter values need to contain the SQL wildcard(s).</remarks>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		' Same as the equality overload except for how each predicate's operator is chosen.
		Dim alsCriteria As New List(Of String)
		Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' The operator depends on the runtime type of Value. A String gets LIKE, so its
				' wildcards must already be in the value: "Col%" on @Attribute matches attributes
				' starting with "Col". Numbers, dates and DBNull get "=".
				If TypeOf prmParam.Value Is String Then
					alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next

			If alsCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetLike = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetDataSetLike, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Retrieve Dimension Attributes as a dataset, filtered by the supplied parameters using LIKE, sorted by the supplied Order By clause.
	''' </summary>
	''' <param name="strOrderBy">Order By clause</param>
	''' <param name="aspParams">Array of SqlParameters used as column filters</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	''' <remarks>LIKE parameter values need to contain the SQL wildcard(s).</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		' Combines the LIKE filter building with the validated ORDER BY appended after the WHERE.
		Dim alsCriteria As New List(Of String)
		Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				If TypeOf prmParam.Value Is String Then
					alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next

			If alsCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")
			End If
			' Runs after the parameter checks and before the connection opens, as in the other
			' sorted filter overload.
			CheckOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetDataSetLikeSort, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieve the record with Id = intId into a DataSet.
	''' </summary>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs.</exception>
	Friend Shared Function GetDataSet(ByVal intId As Integer) As clsDsDimensionAttribute
		' An Id with no matching row leaves the table empty rather than raising an error.
		Const strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute] " & _
				"WHERE [Id] = @Id"

		Try
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the parameter's SQL type from the Integer argument, so
					' @Id is sent as an int.
					scCommand.Parameters.AddWithValue("@Id", intId)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSet = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetDataSet, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieve the record with Id = intId into a DataSet, sorted by the supplied Order By clause.
	''' </summary>
	''' <param name="strOrderBy">Order By clause</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs.</exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intId As Integer) As clsDsDimensionAttribute
		' The ORDER BY is appended after this fixed WHERE at the command's construction below.
		Const strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute] " & _
				"WHERE [Id] = @Id"

		Try
			' Checked before the connection opens, so an invalid clause never reaches the server.
			CheckOrderBy(strOrderBy)
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL & " ORDER BY " & strOrderBy, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@Id", intId)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetDataSetSort, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Accept only an Order By clause made of this table's columns with an optional ASC or DESC.
	''' </summary>
	''' <param name="strOrderBy">Order By clause</param>
	''' <exception cref="ApplicationException">Thrown when the clause holds anything else.</exception>
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
		' Each comma-separated item must be one of the six column names. It may carry optional
		' brackets, an optional "DimensionAttribute." prefix, an optional ASC or DESC, and
		' surrounding whitespace. Example: "[DisplayOrder] DESC, Code" passes, because both "
		' Code" and "[DisplayOrder] DESC" match. "Code ASC DESC" and "Code; DROP" fail.
		Const strItemPattern As String = "^\s*(\[?DimensionAttribute\]?\s*\.\s*)?\[?(Id|Attribute|Code|DisplayOrder|DimensionId|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*$"

		' Nothing, empty or blank input is rejected, since appending " ORDER BY " with nothing
		' after it would be invalid SQL.
		If strOrderBy Is Nothing OrElse strOrderBy.Trim().Length = 0 Then
			Throw New ApplicationException("Invalid Order By clause.")
		End If
		' Every item must match on its own. An empty item, as in "Code,,Id" or a trailing comma,
		' fails because the pattern requires a column name.
		For Each strItem As String In strOrderBy.Split(","c)
			' IgnoreCase lets "code desc" pass as well as "Code DESC".
			If Not Text.RegularExpressions.Regex.IsMatch(strItem, strItemPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			End If
		Next
	End Sub

#End Region

#Region "GetRecord Functions"

	''' <summary>
	''' Get a single record as a dataset by Id
	''' </summary>
	''' <param name="intId">Required Id.</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	Friend Shared Function GetRecord(ByVal intId As Integer) As clsDsDimensionAttribute
		' Same query and flow as GetDataSet(intId). Only the method label in the error message
		' differs.
		Const strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute] " & _
				"WHERE [Id] = @Id"

		Try
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@Id", intId)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecord = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetRecord, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Get Dimension Attributes as a dataset, filtered by the supplied parameters.
	''' </summary>
	''' <param name="aspParams">Array of SqlParameters used as column filters</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		' Same predicate building as the GetDataSet ParamArray overload, with GetRecord as the
		' label in the error message.
		Dim alsCriteria As New List(Of String)
		Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' Example: "@Id" becomes "[Id] = @Id". The text before the "@" check has already
				' ruled out names without the leading "@".
				alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			If alsCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecord = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetRecord, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Get Dimension Attributes as a dataset, filtered by the supplied parameters using LIKE.
	''' </summary>
	''' <param name="aspParams">Array of SqlParameters used as column filters</param>
	''' <returns>Filled clsDsDimensionAttribute</returns>
	''' <remarks>LIKE parameter values need to contain the SQL wildcard(s).</remarks>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		' Mirrors GetDataSetLike, with GetRecord as the label in the error message.
		Dim alsCriteria As New List(Of String)
		Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			For Each prmParam As SqlClient.SqlParameter In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' Only values whose runtime type is String are compared with LIKE; any other value
				' type falls back to "=".
				If TypeOf prmParam.Value Is String Then
					alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					alsCriteria.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next

			If alsCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsDimensionAttribute
						sdaAdapter.Fill(GetRecordLike, "DimensionAttribute")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Uses the connection it is given and neither opens nor closes it here. SqlDataAdapter.Fill
	''' opens a closed connection itself and closes it again afterwards, while an already open one
	''' stays open.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbDimensionAttribute.clsDrDimensionAttribute
		Dim drRecord As clsDbDimensionAttribute.clsDrDimensionAttribute = Nothing
		' No WHERE or ORDER BY, so which row comes first is up to the server.
		Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"

		Try
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Filling a typed table directly, rather than a dataset, gives rows of the
					' typed row class for the cast below.
					Using dtRecord As New clsDbDimensionAttribute.clsDtDimensionAttribute
						sdaAdapter.Fill(dtRecord)
						' An empty result skips the cast and leaves drRecord as Nothing.
						If dtRecord.Rows.Count > 0 Then
							' Rows(0) is returned as a DataRow, so a cast to the typed row class
							' is needed.
							drRecord = CType(dtRecord.Rows(0), clsDbDimensionAttribute.clsDrDimensionAttribute)
						End If
					End Using
				End Using
			End Using
		Catch t As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' A failure inside the Using blocks still leaves the caller's connection open or
			' closed as Fill restored it. Only the command, adapter and table are disposed.
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

		' Returns Nothing when the table had no rows, so callers must test for Nothing before
		' using the row.
		Return drRecord
	End Function

#End Region

End Class
