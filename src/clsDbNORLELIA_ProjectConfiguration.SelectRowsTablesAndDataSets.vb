' Reads rows of the NORLELIA_ProjectConfiguration table (ID, ProviderID, Options, DBTimeStamp)
' from the database named by Settings.RmsConnectionString into the typed row, table and data-set
' classes. Every method follows the same path: build the SELECT text, open a new connection, run
' the command through a SqlDataAdapter with a 15-second timeout, and return the filled object. No
' connection or other state is shared between calls. The ParamArray overloads turn each
' SqlParameter's name into a column filter joined with AND, and the Sort overloads append an ORDER
' BY supplied by the caller. Any failure other than a thread abort is rethrown as an
' ApplicationException that names the method and keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration

#If False Then
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If
		Return strOrderBy
	End Function
#End If

	''' <summary>
	''' Returns the first row that matches the ID, as the typed row class, or Nothing when the query
	''' finds no rows. GetDataTable(intID) runs the same query but hands back the whole table
	''' instead.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrNORLELIA_ProjectConfiguration
		Dim drMyData As clsDrNORLELIA_ProjectConfiguration = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				' The connection is opened explicitly, so Fill uses it and leaves it open; the
				' Using block closes it even when Fill throws.
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					' Each command may run for at most 15 seconds; a slower query raises an
					' exception, which the catch below wraps.
					cmSelect.CommandTimeout = 15
					' The ID is sent as a parameter rather than spliced into the text, and
					' AddWithValue infers an int type from the Integer argument.
					cmSelect.Parameters.AddWithValue("@ID", intID)
					Using daMyData As New SqlDataAdapter(cmSelect)
						Using tblMyData As New clsDtNORLELIA_ProjectConfiguration
							daMyData.Fill(tblMyData)
							' Rows.Count is checked first, so an unknown ID returns Nothing
							' instead of raising an index error.
							If tblMyData.Rows.Count > 0 Then
								drMyData = DirectCast(tblMyData.Rows(0), clsDrNORLELIA_ProjectConfiguration)
							End If
						End Using ' tblMyData
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as-is, so it is not wrapped in the ApplicationException
			' below and callers still see the abort type.
			Throw
		Catch ex As Exception
			' Every other error, including connection and timeout failures, is wrapped with the
			' method and table name, and the original is kept as InnerException.
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return drMyData

	End Function

	''' <summary>
	''' Loads every row with no filter and no ordering. When the table has no rows, the result is an
	''' empty table, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	''' <summary>
	''' Works like GetDataTable() but adds an ordering chosen by the caller.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			' The sort text goes through CheckOrderBy and is concatenated into the statement as
			' SQL, not passed as a parameter value, for example "[ProviderID] DESC, [ID]". The
			' text must form a valid ORDER BY list, or the server rejects the statement and the
			' catch below reports it.
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] ORDER BY " & CheckOrderBy(strOrderBy)
			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam As SqlParameter In aspParams
				' A name without a leading @ is refused before any SQL is built, because the name
				' doubles as the placeholder in the statement text. This ApplicationException is
				' itself caught below and wrapped.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim strips @ from both ends, so "@Options" becomes the column [Options]. Each
				' parameter name must therefore match a column of the table.
				lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next
			' Joining with AND means a row must satisfy every parameter; this method offers no OR
			' form.
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					' The caller's SqlParameter objects are attached directly, and they supply the
					' values for the placeholders built above, one per name.
					cmSelect.Parameters.AddRange(aspParams)
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						' A new empty typed table receives the rows, so a filter that matches
						' nothing returns an empty table.
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' ORDER BY must follow WHERE in SQL, so it is appended only after the filter is
			' complete.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					' The parameters are added after the text is final; only the placeholders in
					' the WHERE clause refer to them.
					cmSelect.Parameters.AddRange(aspParams)
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	''' <summary>
	''' Works like GetDataTable(ParamArray), but string-valued parameters are matched with LIKE so
	''' the value can carry SQL wildcards; all other values still use equality.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The operator is chosen from the runtime type of Value. "%abc%" for @Options
				' gives [Options] LIKE @Options, while the Integer 5 for @ProviderID gives
				' [ProviderID] = @ProviderID.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					' The wildcard characters stay inside the parameter value, so they are
					' interpreted by LIKE and never become part of the statement text.
					cmSelect.Parameters.AddRange(aspParams)
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	''' <summary>
	''' Applies the LIKE/equality filter of GetDataTableLike, then appends the caller's ORDER BY
	''' after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' As in GetDataTableLike, only values whose runtime type is String get LIKE;
				' numbers and other types keep "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' The ordering is added last so it follows whatever WHERE clause the loop produced, or
			' the bare SELECT when no parameters were given.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddRange(aspParams)
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	''' <summary>
	''' Runs the same single-ID query as GetDataRow, but returns the filled table. The table is
	''' empty rather than Nothing when the ID is not found.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddWithValue("@ID", intID)
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	''' <summary>
	''' Combines the ID filter with the caller's ordering. The ordering only changes the result when
	''' more than one row shares the ID.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtNORLELIA_ProjectConfiguration
		Dim tblMyData As clsDtNORLELIA_ProjectConfiguration

		Try
			' WHERE is placed before the ORDER BY text inside the one literal, so the same sort
			' rules as GetDataTableSort apply.
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddWithValue("@ID", intID)
					Using daMyData As New SqlDataAdapter(cmSelect)
						tblMyData = New clsDtNORLELIA_ProjectConfiguration
						daMyData.Fill(tblMyData)
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return tblMyData

	End Function

	''' <summary>
	''' Returns all rows inside a new typed data set instead of a bare table.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsNORLELIA_ProjectConfiguration
		Dim dsMyData As clsDsNORLELIA_ProjectConfiguration

		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					Using daMyData As New SqlDataAdapter(cmSelect)
						dsMyData = New clsDsNORLELIA_ProjectConfiguration
						' Fill with a source-table name puts the rows into the data set's table of
						' that name and creates the table if the data set has none. The name must
						' match the typed table for its typed members to see the rows.
						daMyData.Fill(dsMyData, "NORLELIA_ProjectConfiguration")
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsMyData

	End Function

	''' <summary>
	''' Data-set form of GetDataTableSort; the same ORDER BY text rules apply, and the rows land in
	''' the NORLELIA_ProjectConfiguration table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsNORLELIA_ProjectConfiguration
		Dim dsMyData As clsDsNORLELIA_ProjectConfiguration

		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] ORDER BY " & CheckOrderBy(strOrderBy)
			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					Using daMyData As New SqlDataAdapter(cmSelect)
						dsMyData = New clsDsNORLELIA_ProjectConfiguration
						' The rows are added in the order the server returned them, so the data
						' set's table keeps the requested sort.
						daMyData.Fill(dsMyData, "NORLELIA_ProjectConfiguration")
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsMyData

	End Function

	''' <summary>
	''' Data-set form of GetDataTable(ParamArray): it uses the same @-name-to-column equality
	''' filter, and an empty array again returns all rows.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		Dim dsMyData As clsDsNORLELIA_ProjectConfiguration

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam As SqlParameter In aspParams
				' As in the table overloads, a missing @ stops the call before the connection
				' opens, and the catch below wraps the error.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnMyData As New SqlConnection(Settings.RmsConnectionString)
				cnMyData.Open()
				Using cmSelect As New SqlCommand(strSQL, cnMyData)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddRange(aspParams)
					Using daMyData As New SqlDataAdapter(cmSelect)
						dsMyData = New clsDsNORLELIA_ProjectConfiguration
						' The filtered rows go into the data set's NORLELIA_ProjectConfiguration
						' table, matching the unfiltered GetDataSet.
						daMyData.Fill(dsMyData, "NORLELIA_ProjectConfiguration")
					End Using ' daMyData
				End Using ' cmSelect
				cnMyData.Close()
			End Using ' cnMyData

		Catch ex As System.Threading.ThreadAbortException
			' As in every method here, a thread abort passes through unwrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsMyData

	End Function

End Class
