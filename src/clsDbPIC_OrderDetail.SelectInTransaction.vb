' Reads rows of the PIC_OrderDetail table through a connection and transaction that the caller
' supplies, filling a typed clsDtPIC_OrderDetail table. The GetDataRow family returns only the
' first filled row, or Nothing when nothing matches. The GetDataTable family returns the whole
' filled table. Filters are built from SqlParameter names: each name without its '@' becomes a
' column, and the conditions are joined with AND. The Like variants use LIKE for string values,
' and the Sort variants append an ORDER BY that GetSafeOrderBy has checked. Any failure other than
' ThreadAbortException is rethrown as an ApplicationException that keeps the original as its inner
' exception.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbPIC_OrderDetail

#Region "Static Methods"

#Region "Custom Code"

	''' <summary>
	''' Returns the first row of the unfiltered table; with no ORDER BY, which row comes first is
	''' left to the server.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	) As clsDrPIC_OrderDetail

		' Stays Nothing when the table is empty, so callers must test the result before using it.
		Dim drData As clsDrPIC_OrderDetail = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			' The transaction is passed to the command because SqlClient refuses to run a command
			' on a connection with a pending transaction unless the command carries that same
			' transaction.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' Timeout in seconds; a query still running after 15 seconds raises a
				' SqlException, which the catch below wraps.
				scCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPIC_OrderDetail
						' Fill opens a closed connection and closes it again afterwards, and
						' leaves an already open connection open.
						daAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' The cast relies on clsDtPIC_OrderDetail creating its rows as
							' clsDrPIC_OrderDetail; otherwise it throws InvalidCastException,
							' which is wrapped below.
							drData = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)
						End If
					End Using ' dtTable
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not reported to callers as a data error.
			Throw
		Catch exError As Exception
			' Any other error, including the 'missing @' exceptions thrown inside the Try, reaches
			' the caller wrapped in this form with the table name.
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return drData
	End Function ' GetDataRow

	''' <summary>
	''' Filters by equality on one column per parameter; with no parameters it behaves like the
	''' unfiltered overload.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrPIC_OrderDetail

		Dim drData As clsDrPIC_OrderDetail = Nothing
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				' The '@' is required because the same name serves both as the SQL placeholder
				' and, once stripped, as the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				' For example, a parameter named "@OrderID" gives "[OrderID] = @OrderID". Trim
				' removes '@' from both ends of the name.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				' Two parameters, "@OrderID" and "@Status", give " WHERE [OrderID] = @OrderID AND
				' [Status] = @Status". With none, the WHERE clause is left out and every row is
				' read.
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command's collection as
				' they are, so each one supplies both its placeholder and its value.
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPIC_OrderDetail
						daAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drData = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)
						End If
					End Using ' dtTable
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return drData
	End Function ' GetDataRow

	''' <summary>
	''' Same as the parameter overload of GetDataRow, except that parameters holding strings are
	''' matched with LIKE.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrPIC_OrderDetail

		Dim drData As clsDrPIC_OrderDetail = Nothing
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				' A string value is used as a LIKE pattern, so the caller supplies any wildcards;
				' "%123" matches values ending in 123. A value of Nothing or DBNull is not a
				' String and falls to equality.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, dates and other non-string values are still compared with equality.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPIC_OrderDetail
						daAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drData = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)
						End If
					End Using ' dtTable
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return drData
	End Function ' GetDataRowLike

	''' <summary>
	''' Looks up a single row by its ID. The value travels as a parameter and is never spliced into
	''' the SQL text.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, intID As Integer _
	) As clsDrPIC_OrderDetail

		Dim drData As clsDrPIC_OrderDetail = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtPIC_OrderDetail
						daAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drData = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)
						End If
					End Using ' dtTable
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return drData
	End Function ' GetDataRow

	' Accepts only a comma-separated list of this table's columns, each optionally followed by ASC or DESC.
	Private Shared Function GetSafeOrderBy(ByVal strOrderBy As String) As String
		' Whitelist of the columns this class selects; any sort term naming another column is
		' rejected.
		Dim astrColumns() As String = {"ID", "OrderID", "ItemID", "DateOut", "UserID", "SerialID", "SerialNumber1", "SerialNumber2", "SerialNumber3", "Status"}
		' A null input becomes "", which splits into one empty part and is rejected below, so the
		' Sort methods always need a non-empty sort expression.
		For Each strPart As String In If(strOrderBy, "").Split(","c)
			' Splitting on spaces with empty entries removed accepts "DateOut   DESC" and reduces
			' a blank part, for example from a trailing comma, to zero words.
			Dim astrWords() As String = strPart.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			' Each comma-separated part must be a column alone or a column followed by exactly one
			' direction word.
			Dim blnValid As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2
			If blnValid Then
				' Brackets are stripped before the comparison, and case is ignored, so "[dateout]"
				' passes as DateOut.
				blnValid = astrColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase)
			End If
			If blnValid AndAlso astrWords.Length = 2 Then
				' "DateOut DESC, [ID]" passes both terms. "DateOut DOWN" fails here, and so does
				' any third word, through the length check above.
				blnValid = (astrWords(1).ToUpperInvariant = "ASC" OrElse astrWords(1).ToUpperInvariant = "DESC")
			End If
			If Not blnValid Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
		Next
		' The input is returned exactly as given and is not rebuilt from the matched names, so the
		' text that passed the check is what goes into the SQL.
		Return strOrderBy
	End Function ' GetSafeOrderBy

#End Region

#Region "Generated Code"

	''' <summary>
	''' Returns every row of the table in a new typed table; an empty table, rather than Nothing,
	''' means no rows.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	) As clsDtPIC_OrderDetail

		' Left unassigned on purpose: every path that does not assign it throws, so the Return is
		' reached only after a successful Fill.
		Dim dtData As clsDtPIC_OrderDetail
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					' The table is created inside the adapter's Using block but is not disposed
					' with it, because ownership passes to the caller.
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTable

	''' <summary>
	''' Unfiltered read sorted by a caller-supplied expression, which is spliced into the SQL only
	''' after GetSafeOrderBy accepts it.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String _
	, ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	) As clsDtPIC_OrderDetail

		Dim dtData As clsDtPIC_OrderDetail
		Try
			' An invalid sort expression throws from GetSafeOrderBy before any command is created,
			' and the catch below wraps that exception.
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] ORDER BY " & GetSafeOrderBy(strOrderBy)
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTable

	''' <summary>
	''' Returns all matching rows, using the same equality filter that the parameter overload of
	''' GetDataRow builds.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPIC_OrderDetail

		Dim dtData As clsDtPIC_OrderDetail
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTable

	''' <summary>
	''' Combines the equality filter with a checked ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String _
	, ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPIC_OrderDetail

		Dim dtData As clsDtPIC_OrderDetail
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' Appended after the WHERE clause, as SQL requires; with no parameters the statement
			' is simply SELECT ... ORDER BY.
			strSql &= " ORDER BY " & GetSafeOrderBy(strOrderBy)
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTable

	''' <summary>
	''' Table counterpart of GetDataRowLike: string parameters become LIKE conditions and all other
	''' parameters become equality conditions.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPIC_OrderDetail

		Dim dtData As clsDtPIC_OrderDetail
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTableLike

	''' <summary>
	''' LIKE-based filter plus a checked ORDER BY, with the clauses built in the same order as
	''' GetDataTableSort with parameters.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String _
	, ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPIC_OrderDetail

		Dim dtData As clsDtPIC_OrderDetail
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' For example, "@SerialNumber1" = "AB%" with "DateOut DESC" gives "... WHERE
			' [SerialNumber1] LIKE @SerialNumber1 ORDER BY DateOut DESC".
			strSql &= " ORDER BY " & GetSafeOrderBy(strOrderBy)
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTableLikeSort

	''' <summary>
	''' Table form of the ID lookup: it returns a table holding the matching row, or an empty table
	''' when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, intID As Integer _
	) As clsDtPIC_OrderDetail

		Dim dtData As clsDtPIC_OrderDetail
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTable

	''' <summary>
	''' ID lookup with a sort expression; the expression must still pass GetSafeOrderBy even though
	''' the ID filter narrows the result.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String _
	, ByVal scConnection As SqlConnection _
	, ByVal stTransaction As SqlTransaction _
	, intID As Integer _
	) As clsDtPIC_OrderDetail

		Dim dtData As clsDtPIC_OrderDetail
		Try
			' Filter and sort are fixed in one string: WHERE [ID] = @ID comes first, and the
			' checked expression is appended after ORDER BY.
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID ORDER BY " & GetSafeOrderBy(strOrderBy)
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDtPIC_OrderDetail
					daAdapter.Fill(dtData)
				End Using ' daAdapter
			End Using ' scCommand
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & exError.Message _
			, exError _
			)
		End Try
		Return dtData
	End Function ' GetDataTable

#End Region

#End Region

End Class ' clsDbPIC_OrderDetail
