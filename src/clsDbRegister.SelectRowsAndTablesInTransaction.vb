' Reads rows of the Register table inside a connection and transaction that the caller supplies.
' It returns either the first matching row or a whole typed table. Every method selects the same
' fixed column list and narrows it with a WHERE clause built from the parameters' names. Each then
' fills a new clsDtRegister through a SqlDataAdapter. The "Like" variants compare string-valued
' parameters with LIKE instead of "=", and the "Sort" variants check a caller-given ORDER BY
' against a pattern of column names before appending it. Any failure except a thread abort reaches
' the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRegister

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrRegister
        Try
			' Starting from Nothing means that a result with no rows returns Nothing instead of
			' throwing.
			GetDataRow = Nothing
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

			For Each spParameter As SqlParameter In aspParams
				' The name is used both as the placeholder in the SQL text and, without the '@',
				' as the column name, so a name without '@' is refused. This throw happens inside
				' Try, so the Catch below wraps it again and the caller sees this message appended
				' to the table error text.
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@Number" gives "[Number] =
				' @Number". The square brackets quote the column name, so a column whose name is a
				' SQL keyword still works.
				astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
			Next
			' The clauses are joined with AND, so every parameter must match. "@StoreID" and
			' "@Number" together give "WHERE [StoreID] = @StoreID AND [Number] = @Number".
			If astrWhere.Count > 0 Then
				strSql &= (" WHERE " & Join(astrWhere.ToArray, " AND "))
			End If

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' The timeout is in seconds. A query that runs longer than 15 seconds raises an
				' error, which surfaces through the Catch below.
				scmCommand.CommandTimeout = 15

				' The same parameter objects that named the columns supply the values, so every
				' placeholder in the WHERE text has a matching parameter.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					' Filling the typed table maps the selected columns onto its columns, so the
					' row returned is a typed Register row.
					Using dtRegister As New clsDtRegister
						sdaAdaptor.Fill(dtRegister)
						' Only the first row is returned even when several match. Callers that
						' need all matches use GetDataTable.
						If dtRegister.Rows.Count > 0 Then
							GetDataRow = dtRegister.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged, so it is not hidden inside an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' Other errors keep the original as the inner exception, and the message is prefixed
			' with the method and table. The database's own text stays visible to the caller.
			Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrRegister
        Try
			GetDataRowLike = Nothing
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

			For Each spParameter As SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				End If
				' The test checks the runtime type of Value, so a Value of Nothing or DBNull is
				' not a String and goes to the "=" branch.
				If TypeOf spParameter.Value Is String Then
					astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
				Else
					astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then
				strSql &= (" WHERE " & Join(astrWhere.ToArray, " AND "))
			End If

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					Using dtRegister As New clsDtRegister
						sdaAdaptor.Fill(dtRegister)
						If dtRegister.Rows.Count > 0 Then
							GetDataRowLike = dtRegister.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

    ''' <summary>
    ''' Looks up one Register row by its [ID] value and returns it, or returns Nothing when no row
    ''' has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrRegister
        Try
			GetDataRow = Nothing
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]" & _
			 " WHERE [ID] = @ID"

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so [ID] is compared
				' as an integer.
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					Using dtRegister As New clsDtRegister
						sdaAdaptor.Fill(dtRegister)
						If dtRegister.Rows.Count > 0 Then
							GetDataRow = dtRegister.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

    ''' <summary>
    ''' Returns every row of Register as a new clsDtRegister, with no filter and no ordering. A
    ''' table with no rows comes back empty, never as Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtRegister
        Try
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					' The table is created here and handed to the caller without being disposed,
					' so the caller owns it.
					GetDataTable = New clsDtRegister
					sdaAdaptor.Fill(GetDataTable)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

    ''' <summary>
    ''' Returns every Register row ordered by strOrderBy. That text is inserted into the SQL as it
    ''' stands, after validation. Null, empty or whitespace text gives an unordered result.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtRegister
        Try
			' The pattern accepts an empty string or a comma-separated list of names. A name is
			' either bare (letters, digits, underscore) or in brackets, which may also hold
			' spaces. Names may be dotted, as in "r.[Number]", and each may be followed by ASC or
			' DESC in any case. "[Number] DESC, ID" passes, while "LEN(Description)" and "Number;"
			' fail because the pattern has no parentheses or semicolons. A null value is checked
			' as "".
			If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause.")
			End If
			' The ORDER BY is added only when the text has non-whitespace characters, so "   "
			' passes the pattern and still yields no ORDER BY.
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]" & _
			 If(If(strOrderBy, "").Trim().Length = 0, "", " ORDER BY " & strOrderBy)

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					GetDataTableSort = New clsDtRegister
					sdaAdaptor.Fill(GetDataTableSort)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

    ''' <summary>
    ''' Returns all Register rows whose columns equal every given parameter, building the WHERE
    ''' exactly like the parameter-based GetDataRow. With no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtRegister
        Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

			For Each spParameter As SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				End If
				astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
			Next
			If astrWhere.Count > 0 Then
				strSql &= (" WHERE " & Join(astrWhere.ToArray, " AND "))
			End If

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				' Only the parameter names enter the SQL text; the values travel separately as
				' parameters.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					GetDataTable = New clsDtRegister
					sdaAdaptor.Fill(GetDataTable)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataTable with the ORDER BY of the other
    ''' GetDataTableSort. The filter is built first, and the order text is then checked against the
    ''' same pattern before it is appended.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtRegister
        Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

			For Each spParameter As SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				End If
				astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
			Next
			If astrWhere.Count > 0 Then
				strSql &= (" WHERE " & Join(astrWhere.ToArray, " AND "))
			End If
			' Here validation runs after the WHERE is built, so a parameter name without '@' is
			' reported before a bad order text.
			If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause.")
			End If
			' ORDER BY has to follow the WHERE clause, so the order text is appended only after
			' the filter is complete. An empty clause adds no ORDER BY.
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= (" ORDER BY " & strOrderBy)

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					GetDataTableSort = New clsDtRegister
					sdaAdaptor.Fill(GetDataTableSort)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtRegister
        Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

			For Each spParameter As SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				End If
				' A string without '%' or '_' still goes through LIKE, so it matches much as "="
				' would.
				If TypeOf spParameter.Value Is String Then
					astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
				Else
					astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then
				strSql &= (" WHERE " & Join(astrWhere.ToArray, " AND "))
			End If

			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(scmCommand)
					' The table is created only inside the adapter block. If Fill throws, the
					' Catch replaces the result, and the partly filled table is never returned.
					GetDataTableLike = New clsDtRegister
					sdaAdaptor.Fill(GetDataTableLike)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
		End Try
    End Function

End Class
