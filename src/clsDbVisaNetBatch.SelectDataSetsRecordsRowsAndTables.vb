Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVisaNetBatch

	''' <summary>
	''' Accepts only a comma-separated list of column names, each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		' The pattern accepts lists such as "StoreID, [ID] DESC". Each entry is word characters,
		' optionally in brackets and optionally followed by ASC or DESC, with entries separated by
		' commas. Nothing and an empty string both fail, so every sorted fetch needs at least one
		' column.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then
			' The rejected text is echoed in the message. With Nothing, the message simply ends
			' after the colon.
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		Return strOrderBy
	End Function

#Region "Fetch Methods"

#Region "Fetch DataSet Methods"

	''' <summary>
	''' Returns a filled voClsDs object containing a record set matching the specified 
	''' WHERE and ORDER BY clauses. Each parameter passed to this method will be treated 
	''' as an '=' match for the column of the same name, unless it's a string parameter.
	''' String parameters will be treated as a 'LIKE' match for the column of the same 
	''' name.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects matching WHERE clause parameters and then values to be matched.</param>
	''' <param name="strOrderBy">A comma-separated list of the column names by which to sort the result DataSet. Append 'DESC' to any column name for a particular sort column to sort descending.</param>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetBatch
		Try
			Dim lsFilterParts As New List(Of String)
			' This column list is repeated in every fetch method of this class. A change to the
			' table's columns must be made in each copy.
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name does double duty. "@StoreID" becomes the filter "[StoreID]
				' LIKE @StoreID" or "[StoreID] = @StoreID", so it must match a column once the '@'
				' is trimmed. Two parameters with the same name make the command fail.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values use LIKE so callers can pass % and _ wildcards. A string without
				' wildcards still matches only equal text. Non-string values, including
				' DBNull.Value, use '=', which never matches a NULL column under default
				' ANSI_NULLS settings.
				If TypeOf spParam.Value Is String Then
					lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			' With no parameters, no WHERE clause is added and every row is returned.
			If lsFilterParts.Count > 0 Then
				strSql &= " WHERE " & Join(lsFilterParts.ToArray, " AND ")
			End If
			' SafeOrderBy runs before the connection opens, so a bad clause fails without reaching
			' the database. Its exception is then wrapped by the Catch below.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)
			Using cnSel As New SqlConnection(Settings.RmsConnectionString)
				cnSel.Open()
				Using cmSel As New SqlCommand(strSql, cnSel)
					' Fifteen seconds instead of the 30-second default. A timeout reaches the
					' caller as the wrapped ApplicationException.
					cmSel.CommandTimeout = 15
					' A SqlParameter can belong to only one SqlParameterCollection at a time.
					' Parameter objects already used in one call cannot be passed to another call,
					' so callers should build new ones each time.
					cmSel.Parameters.AddRange(aspParams)
					Using daSel As New SqlDataAdapter(cmSel)
						GetDataSetLikeSort = New clsDsVisaNetBatch
						' Rows go into the data set table named "VisaNetBatch". Without this name,
						' Fill would put them in a table called "Table".
						daSel.Fill(GetDataSetLikeSort, "VisaNetBatch")
					End Using
				End Using
				cnSel.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Every other failure, including the '@' and ORDER BY checks above, reaches callers as
			' ApplicationException with the original kept as InnerException.
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetDataSet: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filled clsDsVisaNetBatch object containing the entire table's data.
	''' </summary>
	Friend Shared Function [GetRecord]() As clsDsVisaNetBatch
		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			Using cnSel As New SqlConnection(Settings.RmsConnectionString)
				cnSel.Open()
				Using cmSel As New SqlCommand(strSql, cnSel)
					cmSel.CommandTimeout = 15
					Using daSel As New SqlDataAdapter(cmSel)
						GetRecord = New clsDsVisaNetBatch
						daSel.Fill(GetRecord, "VisaNetBatch")
					End Using
				End Using
				cnSel.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetRecord: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filled voClsDs object containing a record set matching the specified 
	''' WHERE clause. Each parameter passed to this method will be treated 
	''' as an '=' match for the column of the same name.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects matching WHERE clause parameters and then values to be matched.</param>
	Friend Shared Function [GetRecord](ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetBatch
		Try
			Dim lsFilterParts As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Always '=', even for strings, so % and _ are compared as literal characters.
				lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			If lsFilterParts.Count > 0 Then
				strSql &= " WHERE " & Join(lsFilterParts.ToArray, " AND ")
			End If
			Using cnSel As New SqlConnection(Settings.RmsConnectionString)
				cnSel.Open()
				Using cmSel As New SqlCommand(strSql, cnSel)
					cmSel.CommandTimeout = 15
					cmSel.Parameters.AddRange(aspParams)
					Using daSel As New SqlDataAdapter(cmSel)
						GetRecord = New clsDsVisaNetBatch
						daSel.Fill(GetRecord, "VisaNetBatch")
					End Using
				End Using
				cnSel.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetRecord: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filled voClsDs object containing a record set matching the specified 
	''' WHERE clause. Each parameter passed to this method will be treated 
	''' as an '=' match for the column of the same name, unless it's a string parameter.
	''' String parameters will be treated as a 'LIKE' match for the column of the same 
	''' name.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects matching WHERE clause parameters and then values to be matched.</param>
	Friend Shared Function [GetRecordLike](ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetBatch
		Try
			Dim lsFilterParts As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If lsFilterParts.Count > 0 Then
				strSql &= " WHERE " & Join(lsFilterParts.ToArray, " AND ")
			End If
			Using cnSel As New SqlConnection(Settings.RmsConnectionString)
				cnSel.Open()
				Using cmSel As New SqlCommand(strSql, cnSel)
					cmSel.CommandTimeout = 15
					cmSel.Parameters.AddRange(aspParams)
					Using daSel As New SqlDataAdapter(cmSel)
						GetRecordLike = New clsDsVisaNetBatch
						daSel.Fill(GetRecordLike, "VisaNetBatch")
					End Using
				End Using
				cnSel.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetRecord: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

#End Region ' Fetch DataSet Methods

#Region "Fetch DataRow Methods"

	''' <summary>
	''' Returns a filled voClsDr if found. Returns Nothing if no matching record is found.
	''' </summary>
	Friend Shared Function [GetDataRow](ByVal scConnection As SqlConnection) As clsDbVisaNetBatch.clsDrVisaNetBatch
		' The caller owns scConnection and this method never disposes it. Fill opens it if it is
		' closed and then returns it to its previous state.
		[GetDataRow] = Nothing
		Try
			Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			Using cmSelect As New SqlCommand(strSelect, scConnection)
				cmSelect.CommandTimeout = 15
				Using daVisaNetBatch As New SqlDataAdapter(cmSelect)
					Using dtResult As New clsDtVisaNetBatch()
						daVisaNetBatch.Fill(dtResult)
						' When no row matches, the result stays the Nothing set above.
						If dtResult.Rows.Count > 0 Then
							' Only the first row is returned. With no ORDER BY, which row that is
							' when several exist is up to the server.
							Return CType(dtResult.Rows(0), clsDbVisaNetBatch.clsDrVisaNetBatch)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetDataRow: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filled clsoDr if found. Returns Nothing if no matching record is found.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects matching WHERE clause parameters and then values to be matched.</param>
	Friend Shared Function [GetDataRow](ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetBatch.clsDrVisaNetBatch
		[GetDataRow] = Nothing
		Try
			Dim lsFilterParts As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Always '=', even for strings, as in GetRecord.
				lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			If lsFilterParts.Count > 0 Then
				strSql &= " WHERE " & Join(lsFilterParts.ToArray, " AND ")
			End If
			Using cmSelect As New SqlCommand(strSql, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)
				Using daVisaNetBatch As New SqlDataAdapter(cmSelect)
					Using dtResult As New clsDtVisaNetBatch()
						daVisaNetBatch.Fill(dtResult)
						If dtResult.Rows.Count > 0 Then
							Return CType(dtResult.Rows(0), clsDbVisaNetBatch.clsDrVisaNetBatch)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetDataRow: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filled clsoDr if found. Returns Nothing if no matching record is found.
	''' String parameters will be matched via the 'LIKE' operator, all other parameters
	''' will be matched via the '=' operator.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects matching WHERE clause parameters and then values to be matched.</param>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetBatch.clsDrVisaNetBatch
		GetDataRowLike = Nothing
		Try
			Dim lsFilterParts As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Same LIKE-for-strings rule as GetDataSetLikeSort, but only the first
					' matching row is kept.
					lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If lsFilterParts.Count > 0 Then
				strSql &= " WHERE " & Join(lsFilterParts.ToArray, " AND ")
			End If
			Using cmSelect As New SqlCommand(strSql, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)
				Using daVisaNetBatch As New SqlDataAdapter(cmSelect)
					Using dtResult As New clsDtVisaNetBatch()
						daVisaNetBatch.Fill(dtResult)
						If dtResult.Rows.Count > 0 Then
							' Which of several matching rows comes first is not fixed, since the
							' query has no ORDER BY.
							Return CType(dtResult.Rows(0), clsDbVisaNetBatch.clsDrVisaNetBatch)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetDataRow: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

#End Region ' Fetch DataRow Methods

#Region "Fetch DataTable Methods"

	''' <summary>
	''' Returns a filled clsoDt object containing the entire table's data.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbVisaNetBatch.clsDtVisaNetBatch
		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			' As in GetDataRow, the connection stays with the caller and is not closed here.
			Using cmSelect As New SqlCommand(strSql, scConnection)
				cmSelect.CommandTimeout = 15
				Using daVisaNetBatch As New SqlDataAdapter(cmSelect)
					GetDataTable = New clsDtVisaNetBatch
					daVisaNetBatch.Fill(GetDataTable)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetDataTable: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filled clsoDt object containing the entire table's data, sorted by the
	''' specified ORDER BY columns.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbVisaNetBatch.clsDtVisaNetBatch
		Try
			' SafeOrderBy runs inside the Try while the string is built, so an invalid clause is
			' reported as a wrapped ApplicationException.
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch] ORDER BY " & SafeOrderBy(strOrderBy)
			Using cmSelect As New SqlCommand(strSql, scConnection)
				cmSelect.CommandTimeout = 15
				Using daVisaNetBatch As New SqlDataAdapter(cmSelect)
					GetDataTableSort = New clsDtVisaNetBatch
					daVisaNetBatch.Fill(GetDataTableSort)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetDataTable: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filled clsoDt object containing the table's rows that match the specified
	''' parameters. Each parameter will be treated as an '=' match for the column of the same name.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects matching WHERE clause parameters and then values to be matched.</param>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDbVisaNetBatch.clsDtVisaNetBatch
		Try
			Dim lsFilterParts As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [RequestTerminalNumber]," & _
				" [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat]," & _
				" [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType]," & _
				" [ResponseBatchRecordCount], [ResponseBatchNetDeposit]," & _
				" [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]," & _
				" [DBTimeStamp] FROM [VisaNetBatch]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Always '=', even for strings, so wildcards are compared literally.
				lsFilterParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			If lsFilterParts.Count > 0 Then
				strSql &= " WHERE " & Join(lsFilterParts.ToArray, " AND ")
			End If
			Using cmSelect As New SqlCommand(strSql, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)
				Using daVisaNetBatch As New SqlDataAdapter(cmSelect)
					GetDataTable = New clsDtVisaNetBatch
					daVisaNetBatch.Fill(GetDataTable)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.GetDataTable: Error retrieving data from table " & _
			 """VisaNetBatch"": " & ex.Message, ex)
		End Try
	End Function

#End Region ' Fetch DataTable Methods

#End Region ' Fetch Methods

End Class
