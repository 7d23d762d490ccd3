Option Explicit On 

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbPIC_OrderDetail
#Region "GetRecordLike SELECT Methods"
	''' <summary>
	'''   SELECT records from the PIC_OrderDetail table using LIKE comparisons.
	'''   If Optional aspParams are given, only those columns get used in the WHERE clause.
	''' </summary>
	''' <param name="aspParams">
	'''   Optional SqlParameters to set columns and values to use in the WHERE clause.
	''' </param>
	''' <returns>Returns the DataSet object with the specified records.</returns>
	''' <remarks>
	'''   If aspParams are given, this builds a WHERE clause using AND.  String
	'''   parameters are compared using LIKE.
	''' </remarks>
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail
		Try
			Dim slstWhere As New List(Of String)
			Dim strSQL As String =
				"SELECT " &
				"[ID], " &
				"[OrderID], " &
				"[ItemID], " &
				"[DateOut], " &
				"[UserID], " &
				"[SerialID], " &
				"[SerialNumber1], " &
				"[SerialNumber2], " &
				"[SerialNumber3], " &
				"[Status] " &
				"FROM [PIC_OrderDetail]"
			' A call with no parameters passes an empty array, so this loop does not run. Passing
			' Nothing explicitly makes For Each throw, and that error is wrapped below.
			For Each spParam As SqlParameter In aspParams
				' The leading "@" is required because one name serves twice: as the SQL
				' placeholder and, once trimmed, as the column name.
				If Not (spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					' The column name is the parameter name with the "@" trimmed, so "@Status"
					' must name the Status column. String values are compared with LIKE, so the
					' caller supplies any % or _ wildcards. For example, "@SerialNumber1" set to
					' "AB%" matches every value starting with AB.
					slstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Any value that is not a String, including numbers, dates and DBNull.Value,
					' gets an equality test instead of LIKE.
					slstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (slstWhere.Count) > 0 Then _
				strSQL &= " WHERE " & Join(slstWhere.ToArray, " AND ")
			' This method opens and owns its own connection from Settings.RmsConnectionString. The
			' other methods use the connection the caller passes.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scmdCommand As New SqlCommand(strSQL, scConnection)
					' The limit is 15 seconds, half the SqlCommand default of 30. A slower query
					' fails with a timeout that is wrapped below.
					scmdCommand.CommandTimeout = 15
					' A SqlParameter can belong to only one SqlParameterCollection at a time. Once
					' added here, the caller's parameter objects stay tied to this command, so
					' build fresh ones for each call instead of reusing them.
					scmdCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmdCommand)
						GetRecordLike = New clsDsPIC_OrderDetail
						' Rows go into the dataset table named "PIC_OrderDetail". That name must
						' match the table in clsDsPIC_OrderDetail, or Fill adds a separate table.
						sdaAdapter.Fill(GetRecordLike, "PIC_OrderDetail")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetRecord: Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
#End Region

#Region "GetDataRow SELECT, ExecuteReader Methods"
	''' <summary>
	'''   SELECT a single record and return the data in a clsDrPIC_OrderDetail object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection for the SqlCommand.</param>
	''' <returns>Returns a clsDrPIC_OrderDetail object or Nothing for no record.</returns>
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrPIC_OrderDetail
		Try
			Dim dr As clsDrPIC_OrderDetail = Nothing
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			' Without WHERE or ORDER BY, the row returned is whichever one the server sends first.
			' Fill still reads every row of the table.
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					' Disposing the table does not remove its rows, so the returned row can still
					' be read after this block.
					Using dt As New clsDtPIC_OrderDetail
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then _
							dr = dt.Rows(0)
					End Using
				End Using
			End Using
			GetDataRow = dr
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataRow: Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   SELECT a record and return the data in a clsDrPIC_OrderDetail object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection for the SqlCommand.</param>
	''' <param name="aspParams">
	'''   List of SqlParameters to set columns and values to use in the WHERE clause.
	'''   If no SqlParameters are given, the SELECT will not use a WHERE clause.
	''' </param>
	''' <returns>Returns a clsDrPIC_OrderDetail object or Nothing for no record.</returns>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) As clsDrPIC_OrderDetail
		Try
			Dim dr As clsDrPIC_OrderDetail = Nothing
			Dim slstWhere As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading " & _
						"'@'. Parameter: " & spParam.ParameterName)
				End If
				' Every column is compared with "=", even for string values, so % and _ in a value
				' are matched literally here.
				slstWhere.Add("[" & _
					spParam.ParameterName.Trim("@"c) & _
					"] = " & _
					spParam.ParameterName)
			Next
			If (slstWhere.Count) > 0 Then _
				strSQL &= " WHERE " & Join(slstWhere.ToArray, " AND ")
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					Using dt As New clsDtPIC_OrderDetail
						sdaAdapter.Fill(dt)
						' Only the first matching row is kept. With no ORDER BY, which row comes
						' first is not defined when several rows match.
						If dt.Rows.Count > 0 Then _
							dr = dt.Rows(0)
					End Using
				End Using
			End Using
			GetDataRow = dr
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataRow: " & _
				"Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   SELECT a record and return the data in a clsDrPIC_OrderDetail object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection for the SqlCommand.</param>
	''' <param name="aspParams">
	'''   List of SqlParameters to set columns and values to use in the WHERE clause.
	'''   If no SqlParameters are given, the SELECT will not use a WHERE clause.
	''' </param>
	''' <returns>Returns a clsDrPIC_OrderDetail object or Nothing for no record.</returns>
	Friend Shared Function GetDataRowLike(scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) As clsDrPIC_OrderDetail
		Try
			Dim dr As clsDrPIC_OrderDetail = Nothing
			Dim slstWhere As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading " & _
						"'@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					slstWhere.Add("[" & _
						spParam.ParameterName.Trim("@"c) & _
						"] LIKE " & _
						spParam.ParameterName)
				Else
					slstWhere.Add("[" & _
						spParam.ParameterName.Trim("@"c) & _
						"] = " & _
						spParam.ParameterName)
				End If
			Next
			If (slstWhere.Count) > 0 Then _
				strSQL &= " WHERE " & Join(slstWhere.ToArray, " AND ")
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					Using dt As New clsDtPIC_OrderDetail
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then _
							dr = dt.Rows(0)
					End Using
				End Using
			End Using
			GetDataRowLike = dr
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataRow: " & _
				"Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   SELECT a record and return the data in a clsDrPIC_OrderDetail object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection for the SqlCommand.</param>
	''' <param name="intID">The ID for the record used in the WHERE clause.</param>
	''' <returns>Returns a clsDrPIC_OrderDetail object or Nothing for no record.</returns>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, _
		intID As Integer) As clsDrPIC_OrderDetail
		' An Integer argument selects this overload instead of the ParamArray one.
		Try
			Dim dr As clsDrPIC_OrderDetail = Nothing
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail] " & _
				"WHERE [ID] = @ID"
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				' AddWithValue sends intID as an int parameter.
				scmdCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					Using dt As New clsDtPIC_OrderDetail
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then _
							dr = dt.Rows(0)
					End Using
				End Using
			End Using
			GetDataRow = dr
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataRow: " & _
				"Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
#End Region

#Region "GetDataTable Methods"
	''' <summary>
	'''   Checks that a sort order only names columns of the PIC_OrderDetail table
	'''   (or column positions), each optionally followed by ASC or DESC.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	''' <returns>The unchanged sort order.</returns>
	Private Shared Function CheckOrderBy(strOrderBy As String) As String
		' One sort term is either a known column name, optionally in square brackets, or a column
		' position such as 2. It may be followed by ASC or DESC.
		Const strColumn As String = _
			"(\[?(ID|OrderID|ItemID|DateOut|UserID|SerialID|SerialNumber1|SerialNumber2|SerialNumber3|Status)\]?|\d+)(\s+(ASC|DESC))?"
		' The sort text is pasted into the SQL unchanged, so the whole string must be a
		' comma-separated list of such terms from start to end. With IgnoreCase, "dateout desc,
		' [ID]" and "3 ASC" pass, while an empty string or "Status;" throws.
		If Not Regex.IsMatch(strOrderBy, _
			"^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", _
			RegexOptions.IgnoreCase) Then
			' Callers invoke this inside their own Try, so this exception reaches them wrapped in
			' a second ApplicationException. A sort order of Nothing fails inside Regex.IsMatch
			' and is wrapped the same way.
			Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		End If
		Return strOrderBy
	End Function
	''' <summary>
	'''   Populates a DataTable with all of the data in the PIC_OrderDetail table.
	'''   Do not use this for insert, update or delete.
	''' </summary>
	''' <param name="scConnection">The SqlConnection for the SELECT query.</param>
	''' <returns>A clsDtPIC_OrderDetail datatable.</returns>
	Friend Shared Function GetDataTable( _
		scConnection As SqlConnection) As clsDtPIC_OrderDetail
		Try
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			' The caller's connection may be open or closed. Fill opens a closed connection and
			' closes it again afterwards, and it leaves an open connection open.
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					GetDataTable = New clsDtPIC_OrderDetail
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataTable: " & _
				"Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   Populates a DataTable with all of the data in the PIC_OrderDetail table
	'''   sorted in the specified order.  
	'''   Do not use this for insert, update or delete.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	''' <param name="scConnection">The SqlConnection for the SELECT query.</param>
	''' <returns>A clsDtPIC_OrderDetail datatable.</returns>
	Friend Shared Function GetDataTableSort(strOrderBy As String, _
		scConnection As SqlConnection) As clsDtPIC_OrderDetail
		Try
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail] " & _
				"ORDER BY " & CheckOrderBy(strOrderBy)
			' CheckOrderBy runs while the SQL string is built, so an invalid sort order throws
			' before any command is created.
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					GetDataTableSort = New clsDtPIC_OrderDetail
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataTable: Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   Populates a DataTable with all of the data in the PIC_OrderDetail table
	'''   given populated SqlParameters.  If no SqlParameters are given, all of
	'''   the data in the table will be retrieved.
	'''   Do not use this for insert, update or delete.
	''' </summary>
	''' <param name="scConnection">The SqlConnection for the SELECT query.</param>
	''' <param name="aspParams">List of SqlParameters to use in a dynamic WHERE clause.</param>
	''' <returns>A clsDtPIC_OrderDetail datatable.</returns>
	''' <remarks>
	'''   This method is designed to allow you to select data based upon a dynamic
	'''   WHERE clause. For Column_Name = NULL, specify DBNull.Value for the parameter.
	'''   This builds a WHERE clause using logical AND.
	''' </remarks>
	Friend Shared Function GetDataTable( _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderDetail
		Try
			Dim slstWhere As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing " & _
						"leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For DBNull.Value this still produces "= @Name", because only equality is used in
				' this overload.
				slstWhere.Add("[" & _
					spParam.ParameterName.Trim("@"c) & _
					"] = " & _
					spParam.ParameterName)
			Next
			If (slstWhere.Count) > 0 Then _
				strSQL &= " WHERE " & Join(slstWhere.ToArray, " AND ")
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					GetDataTable = New clsDtPIC_OrderDetail
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataTable: Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   Populates a DataTable with all of the data in the PIC_OrderDetail table
	'''   given populated SqlParameters sorted in the specified order.  
	'''   If no SqlParameters are given, all of the data in the table will
	'''   be retrieved.
	'''   Do not use this for insert, update or delete.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	''' <param name="scConnection">The SqlConnection for the SELECT query.</param>
	''' <param name="aspParams">List of SqlParameters to use in a dynamic WHERE clause.</param>
	''' <returns>A clsDtPIC_OrderDetail datatable.</returns>
	''' <remarks>
	'''   This method is designed to allow you to select data based upon a dynamic
	'''   WHERE clause. For Column_Name = NULL, specify DBNull.Value for the parameter.
	'''   This builds a WHERE clause using logical AND.
	''' </remarks>
	Friend Shared Function GetDataTableSort(strOrderBy As String, _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderDetail
		Try
			Dim slstWhere As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing " & _
						"leading '@'. Parameter: " & spParam.ParameterName)
				End If
				slstWhere.Add("[" & _
					spParam.ParameterName.Trim("@"c) & _
					"] = " & _
					spParam.ParameterName)
			Next
			If (slstWhere.Count) > 0 Then _
				strSQL &= " WHERE " & Join(slstWhere.ToArray, " AND ")
			' ORDER BY must follow the WHERE clause, so it is appended last. The sort text is
			' checked before it joins the SQL.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					GetDataTableSort = New clsDtPIC_OrderDetail
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataTable: Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   Populates a DataTable with all of the data in the PIC_OrderDetail table
	'''   given populated SqlParameters.  If no SqlParameters are given, all of
	'''   the data in the table will be retrieved.
	'''   Do not use this for insert, update or delete.
	''' </summary>
	''' <param name="scConnection">The SqlConnection for the SELECT query.</param>
	''' <param name="aspParams">List of SqlParameters to use in a dynamic WHERE clause.</param>
	''' <returns>A clsDtPIC_OrderDetail datatable.</returns>
	''' <remarks>
	'''   This method is designed to allow you to select data based upon a dynamic
	'''   WHERE clause. For Column_Name = NULL, specify DBNull.Value for the parameter.
	'''   This builds a WHERE clause using logical AND.  If a parameter is a string
	'''   type, it will use LIKE for the comparison.
	''' </remarks>
	Friend Shared Function GetDataTableLike( _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderDetail
		Try
			Dim slstWhere As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing " & _
						"leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					slstWhere.Add("[" & _
						spParam.ParameterName.Trim("@"c) & _
						"] LIKE " & _
						spParam.ParameterName)
				Else
					slstWhere.Add("[" & _
						spParam.ParameterName.Trim("@"c) & _
						"] = " & _
						spParam.ParameterName)
				End If
			Next
			If (slstWhere.Count) > 0 Then _
				strSQL &= " WHERE " & Join(slstWhere.ToArray, " AND ")
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					GetDataTableLike = New clsDtPIC_OrderDetail
					sdaAdapter.Fill(GetDataTableLike)
				End Using
			End Using
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataTable: Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
	''' <summary>
	'''   Populates a DataTable with all of the data in the PIC_OrderDetail table
	'''   given populated SqlParameters sorted in the specified order.  
	'''   If no SqlParameters are given, all of the data in the table will
	'''   be retrieved.
	'''   Do not use this for insert, update or delete.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	''' <param name="scConnection">The SqlConnection for the SELECT query.</param>
	''' <param name="aspParams">List of SqlParameters to use in a dynamic WHERE clause.</param>
	''' <returns>A clsDtPIC_OrderDetail datatable.</returns>
	''' <remarks>
	'''   This method is designed to allow you to select data based upon a dynamic
	'''   WHERE clause. For Column_Name = NULL, specify DBNull.Value for the parameter.
	'''   This builds a WHERE clause using logical AND.  If a parameter is a string
	'''   type, it will use LIKE for the comparison.
	''' </remarks>
	Friend Shared Function GetDataTableLikeSort(strOrderBy As String, _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderDetail
		Try
			Dim slstWhere As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
				"[ID], " & _
				"[OrderID], " & _
				"[ItemID], " & _
				"[DateOut], " & _
				"[UserID], " & _
				"[SerialID], " & _
				"[SerialNumber1], " & _
				"[SerialNumber2], " & _
				"[SerialNumber3], " & _
				"[Status] " & _
				"FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing " & _
						"leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					slstWhere.Add("[" & _
						spParam.ParameterName.Trim("@"c) & _
						"] LIKE " & _
						spParam.ParameterName)
				Else
					slstWhere.Add("[" & _
						spParam.ParameterName.Trim("@"c) & _
						"] = " & _
						spParam.ParameterName)
				End If
			Next
			If (slstWhere.Count) > 0 Then _
				strSQL &= " WHERE " & Join(slstWhere.ToArray, " AND ")
			' The sort order is added after the LIKE and "=" conditions, because ORDER BY must
			' come last in the statement.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scmdCommand As New SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmdCommand)
					GetDataTableLikeSort = New clsDtPIC_OrderDetail
					sdaAdapter.Fill(GetDataTableLikeSort)
				End Using
			End Using
		Catch exExcept As ThreadAbortException
			Throw
		Catch exExcept As Exception
			Throw New ApplicationException( _
				"clsDbPIC_OrderDetail.GetDataTable: Error retrieving data " & _
				"from table ""PIC_OrderDetail"": " & _
				exExcept.Message, exExcept)
		End Try
	End Function
#End Region

End Class
