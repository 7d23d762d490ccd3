' Reads the NORLELIA_ProjectConfiguration table over a caller-supplied SqlConnection and returns
' the rows as a typed DataSet, a typed DataTable or a single typed row. Every method selects the
' same four columns. Each one may add a WHERE clause, either a fixed ID test or one built from
' SqlParameter names, and may append a caller-supplied ORDER BY. It then fills the result through
' a SqlDataAdapter with a 15-second command timeout. The overloads that take a SqlTransaction run
' inside it, so they can read within a transaction the caller already holds open. Any failure
' other than a thread abort surfaces as an ApplicationException that wraps the original exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration

#Region "Subs and Functions for Retrieving Records as a DataSet"

	''' <summary>
	''' Retrieves records from the <c>NORLELIA_ProjectConfiguration</c> table using the parameters to construct the WHERE clause and returns a <c>DataSet</c>.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> to the database.</param>
	''' <param name="aspParams">The parameters to query by.</param>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		Try
			' Each parameter adds one predicate to this list, and the predicates are joined with
			' AND below, so a row is returned only when all supplied conditions hold.
			Dim aslWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			
			' The parameter name doubles as the column name: "@ProviderID" yields the column
			' [ProviderID]. Callers must therefore name each SqlParameter after an existing column
			' of this table.
			For Each sp As SqlParameter In aspParams
				' A name without the leading '@' throws before any command exists. Because this
				' check is inside the Try, the general Catch below rewraps it, so callers see an
				' outer ApplicationException whose InnerException carries this message.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' String values are compared with LIKE, so a caller can pass wildcards such as
				' "%x%". Any other value, including DBNull.Value, falls to the equality branch.
				' Example: @ProviderID = 5 and @Options = "%x%" produce WHERE [ProviderID] =
				' @ProviderID AND [Options] LIKE @Options.
				If TypeOf sp.Value Is String Then
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			
			' With no parameters the list is empty, no WHERE is added and the whole table is
			' returned.
			If aslWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aslWhere.ToArray, " AND ")
			End If
			
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' CommandTimeout is in seconds; a query still running after 15 seconds fails and
				' reaches the caller through the ApplicationException below.
				scCommand.CommandTimeout = 15
				
				' The same SqlParameter objects that supplied the column names are attached here,
				' so the placeholders in the SQL text always match the bound values.
				scCommand.Parameters.AddRange(aspParams)
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Fill, a few lines down, opens scConnection itself if it is closed and
					' restores its state afterwards, so callers may pass the connection either
					' open or closed.
					Dim dsDataSet As New clsDsNORLELIA_ProjectConfiguration
					' The table name maps the results onto the dataset's
					' NORLELIA_ProjectConfiguration table instead of a new default "Table".
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProjectConfiguration")
					Return dsDataSet
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it keeps its own type instead of being
			' wrapped like other failures.
			Throw
		Catch exp As Exception
			' The original exception becomes the InnerException, which keeps the SQL error details
			' and stack trace for callers that need them.
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetDataSetLike

	''' <summary>
	''' Retrieves records from the <c>NORLELIA_ProjectConfiguration</c> table using the parameters to construct the WHERE clause and returns a <c>DataSet</c>.
	''' </summary>
	''' <param name="strOrderBy">The ORDER BY clause to sort by.</param>
	''' <param name="scConnection">The <c>SqlConnection</c> to the database.</param>
	''' <param name="aspParams">The parameters to query by.</param>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		' Builds the same WHERE clause as GetDataSetLike and differs only by appending strOrderBy
		' after it.
		Try
			Dim aslWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			
			If aslWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aslWhere.ToArray, " AND ")
			End If
			
			' strOrderBy is inserted as raw SQL text after the WHERE clause, for example
			' "[ProviderID] DESC". An empty string leaves a bare ORDER BY that the server rejects,
			' and that error arrives as an ApplicationException.
			strSQL &= " ORDER BY " & strOrderBy
			
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				
				scCommand.Parameters.AddRange(aspParams)
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsNORLELIA_ProjectConfiguration
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProjectConfiguration")
					Return dsDataSet
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetDataSetLikeSort

	''' <summary>
	''' Retrieves records from the <c>NORLELIA_ProjectConfiguration</c> table with the specified <paramref name="intID" /> and returns a <c>DataSet</c>.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> to the database.</param>
	''' <param name="intID">The <c>ID</c> value.</param>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			' Only rows whose [ID] equals intID are returned. When none match, the DataSet is
			' still returned with an empty table, not Nothing.
			strSQL &= " WHERE [ID] = @ID"
			
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				scCommand.Parameters.AddWithValue("@ID", intID)
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsNORLELIA_ProjectConfiguration
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProjectConfiguration")
					Return dsDataSet
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetDataSet

	''' <summary>
	''' Retrieves records from the <c>NORLELIA_ProjectConfiguration</c> table with the specified <paramref name="intID" /> and returns a <c>DataSet</c>.
	''' </summary>
	''' <param name="strOrderBy">The ORDER BY clause to sort by.</param>
	''' <param name="scConnection">The <c>SqlConnection</c> to the database.</param>
	''' <param name="intID">The <c>ID</c> value.</param>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			strSQL &= " WHERE [ID] = @ID"
			' Ordering is applied after the ID filter, so strOrderBy changes the result only when
			' more than one row shares the same ID.
			strSQL &= " ORDER BY " & strOrderBy
			
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				
				scCommand.Parameters.AddWithValue("@ID", intID)
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsNORLELIA_ProjectConfiguration
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProjectConfiguration")
					Return dsDataSet
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetDataSetSort

	''' <summary>
	''' Retrieves records from the <c>NORLELIA_ProjectConfiguration</c> table with the specified <paramref name="intID" /> and returns a <c>DataSet</c>.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> to the database.</param>
	''' <param name="intID">The <c>ID</c> value.</param>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsNORLELIA_ProjectConfiguration
		Try
			' Runs the same query as GetDataSet(scConnection, intID); only the method name in the
			' error message differs.
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			strSQL &= " WHERE [ID] = @ID"
			
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				
				scCommand.Parameters.AddWithValue("@ID", intID)
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsNORLELIA_ProjectConfiguration
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProjectConfiguration")
					Return dsDataSet
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetRecord

	''' <summary>
	''' Retrieves records from the <c>NORLELIA_ProjectConfiguration</c> table using the parameters to construct the WHERE clause and returns a <c>DataSet</c>.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> to the database.</param>
	''' <param name="aspParams">The parameters to query by.</param>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim aslWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Unlike the Like variants, every parameter here is matched with '=' even when its
				' value is a String, so '%' and '_' are compared as literal characters.
				aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next sp
			
			If aslWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aslWhere.ToArray, " AND ")
			End If
			
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				
				scCommand.Parameters.AddRange(aspParams)
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsNORLELIA_ProjectConfiguration
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProjectConfiguration")
					Return dsDataSet
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetRecord

	''' <summary>
	''' Retrieves records from the <c>NORLELIA_ProjectConfiguration</c> table using the parameters to construct the WHERE clause and returns a <c>DataSet</c>.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> to the database.</param>
	''' <param name="aspParams">The parameters to query by.</param>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim aslWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Makes the same LIKE-or-equals choice as GetDataSetLike: String values get LIKE,
				' and everything else gets '='.
				If TypeOf sp.Value Is String Then
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			
			If aslWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aslWhere.ToArray, " AND ")
			End If
			
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				
				scCommand.Parameters.AddRange(aspParams)
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsNORLELIA_ProjectConfiguration
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProjectConfiguration")
					Return dsDataSet
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetRecordLike

#End Region ' Subs and Functions for Retrieving Records as a DataSet

#Region "Subs and Functions for Retrieving Records into a clsDrNORLELIA_ProjectConfiguration"

	''' <summary>
	''' Gets the first object in the table as a <c>clsDrNORLELIA_ProjectConfiguration</c>.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrNORLELIA_ProjectConfiguration
		Dim strSQL As String

		' Stays Nothing unless the query returns at least one row, which is how callers detect
		' that nothing matched.
		Dim drNORLELIA_ProjectConfiguration As clsDrNORLELIA_ProjectConfiguration = Nothing

		Try
			strSQL = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			
			' Passing stTransaction enlists the command in the caller's transaction. SqlClient
			' refuses to run a command on a connection with a pending local transaction unless the
			' command is attached to it. Nothing may be passed when no transaction is open.
			Using cmdNORLELIA_ProjectConfiguration As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdNORLELIA_ProjectConfiguration.CommandTimeout = 15
				
				Using daNORLELIA_ProjectConfiguration As New SqlDataAdapter(cmdNORLELIA_ProjectConfiguration)
					' The typed table is disposed when this block ends; only the row taken from it
					' is handed back.
					Using dtNORLELIA_ProjectConfiguration As New clsDtNORLELIA_ProjectConfiguration
						
						daNORLELIA_ProjectConfiguration.Fill(dtNORLELIA_ProjectConfiguration)
						
						' There is no ORDER BY, so which row counts as first depends on the order
						' the server returns. With several rows, the choice is not fixed.
						If dtNORLELIA_ProjectConfiguration.Rows.Count > 0 Then
							' The CType cast requires the typed table to create its rows as
							' clsDrNORLELIA_ProjectConfiguration; any other row type would throw
							' here.
							drNORLELIA_ProjectConfiguration = CType(dtNORLELIA_ProjectConfiguration.Rows(0), clsDrNORLELIA_ProjectConfiguration)
						End If
						
					End Using ' dtNORLELIA_ProjectConfiguration
				End Using ' daNORLELIA_ProjectConfiguration
			End Using ' cmdNORLELIA_ProjectConfiguration
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
		
		' Returned after the Try, so the empty-table case and the found-row case share one exit.
		Return drNORLELIA_ProjectConfiguration
	End Function ' GetDataRow

	''' <summary>
	''' Gets the first object in the table as a <c>clsDrNORLELIA_ProjectConfiguration</c>.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_ProjectConfiguration
		Dim strSQL As String

		Dim drNORLELIA_ProjectConfiguration As clsDrNORLELIA_ProjectConfiguration = Nothing

		Try
			Dim aslWhere As New List(Of String)
			strSQL = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Uses equality only, as in the parameter overload of GetRecord, so string values
				' must match exactly. A name lacking '@' throws before the command is built.
				aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next sp
			
			If aslWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aslWhere.ToArray, " AND ")
			End If
			
			Using cmdNORLELIA_ProjectConfiguration As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdNORLELIA_ProjectConfiguration.CommandTimeout = 15
				
				cmdNORLELIA_ProjectConfiguration.Parameters.AddRange(aspParams)
				
				Using daNORLELIA_ProjectConfiguration As New SqlDataAdapter(cmdNORLELIA_ProjectConfiguration)
					Using dtNORLELIA_ProjectConfiguration As New clsDtNORLELIA_ProjectConfiguration
						
						daNORLELIA_ProjectConfiguration.Fill(dtNORLELIA_ProjectConfiguration)
						
						If dtNORLELIA_ProjectConfiguration.Rows.Count > 0 Then
							drNORLELIA_ProjectConfiguration = CType(dtNORLELIA_ProjectConfiguration.Rows(0), clsDrNORLELIA_ProjectConfiguration)
						End If
						
					End Using ' dtNORLELIA_ProjectConfiguration
				End Using ' daNORLELIA_ProjectConfiguration
			End Using ' cmdNORLELIA_ProjectConfiguration
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
		
		Return drNORLELIA_ProjectConfiguration
	End Function ' GetDataRow

	''' <summary>
	''' Gets the first object in the table as a <c>clsDrNORLELIA_ProjectConfiguration</c>.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_ProjectConfiguration
		Dim strSQL As String

		Dim drNORLELIA_ProjectConfiguration As clsDrNORLELIA_ProjectConfiguration = Nothing

		Try
			Dim aslWhere As New List(Of String)
			strSQL = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' String values use LIKE here, so this variant can return the first row that
				' matches a pattern, while GetDataRow with parameters needs an exact match.
				If TypeOf sp.Value Is String Then
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aslWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			
			If aslWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aslWhere.ToArray, " AND ")
			End If
			
			Using cmdNORLELIA_ProjectConfiguration As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdNORLELIA_ProjectConfiguration.CommandTimeout = 15
				
				cmdNORLELIA_ProjectConfiguration.Parameters.AddRange(aspParams)
				
				Using daNORLELIA_ProjectConfiguration As New SqlDataAdapter(cmdNORLELIA_ProjectConfiguration)
					Using dtNORLELIA_ProjectConfiguration As New clsDtNORLELIA_ProjectConfiguration
						
						daNORLELIA_ProjectConfiguration.Fill(dtNORLELIA_ProjectConfiguration)
						
						If dtNORLELIA_ProjectConfiguration.Rows.Count > 0 Then
							drNORLELIA_ProjectConfiguration = CType(dtNORLELIA_ProjectConfiguration.Rows(0), clsDrNORLELIA_ProjectConfiguration)
						End If
						
					End Using ' dtNORLELIA_ProjectConfiguration
				End Using ' daNORLELIA_ProjectConfiguration
			End Using ' cmdNORLELIA_ProjectConfiguration
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
		
		Return drNORLELIA_ProjectConfiguration
	End Function ' GetDataRowLike

	''' <summary>
	''' Gets a single object from the table as a <c>clsDrNORLELIA_ProjectConfiguration</c>.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrNORLELIA_ProjectConfiguration
		Dim strSQL As String

		Dim drNORLELIA_ProjectConfiguration As clsDrNORLELIA_ProjectConfiguration = Nothing
		Try
			strSQL = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			' Filtering by ID makes the returned row the one with that ID, or Nothing if no row
			' has it.
			strSQL &= " WHERE [ID] = @ID"
			
			Using cmdNORLELIA_ProjectConfiguration As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdNORLELIA_ProjectConfiguration.CommandTimeout = 15
				
				cmdNORLELIA_ProjectConfiguration.Parameters.AddWithValue("@ID", intID)
				
				Using daNORLELIA_ProjectConfiguration As New SqlDataAdapter(cmdNORLELIA_ProjectConfiguration)
					Using dtNORLELIA_ProjectConfiguration As New clsDtNORLELIA_ProjectConfiguration
						
						daNORLELIA_ProjectConfiguration.Fill(dtNORLELIA_ProjectConfiguration)
						
						If dtNORLELIA_ProjectConfiguration.Rows.Count > 0 Then
							drNORLELIA_ProjectConfiguration = CType(dtNORLELIA_ProjectConfiguration.Rows(0), clsDrNORLELIA_ProjectConfiguration)
						End If
						
					End Using ' dtNORLELIA_ProjectConfiguration
				End Using ' daNORLELIA_ProjectConfiguration
			End Using ' cmdNORLELIA_ProjectConfiguration
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
		Return drNORLELIA_ProjectConfiguration
	End Function ' GetDataRow

#End Region ' Subs and Functions for Retrieving Records into a clsDrNORLELIA_ProjectConfiguration

#Region "Subs and Functions for Getting a clsDtNORLELIA_ProjectConfiguration"

	''' <summary>
	''' Gets a <c>clsDtNORLELIA_ProjectConfiguration</c> containing all of the data in the <c>NORLELIA_ProjectConfiguration</c> table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_ProjectConfiguration
		Try
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			' There is no WHERE clause, so every row of the table is loaded into memory and the
			' cost grows with table size.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Unlike in GetDataRow, the table is not in a Using block; it passes to the
					' caller, who then owns it and its disposal.
					Dim dtDataTable As New clsDtNORLELIA_ProjectConfiguration
					sdaDataAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using ' sdaDataAdapter
			End Using ' scCommand
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			' Wraps failures the same way as the other methods, with GetDataTable named in the
			' message so this call can be told apart from the others.
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & exp.Message, exp)
		End Try
	End Function ' GetDataTable

#End Region ' Subs and Functions for Getting a clsDtNORLELIA_ProjectConfiguration

End Class ' clsDbNORLELIA_ProjectConfiguration
