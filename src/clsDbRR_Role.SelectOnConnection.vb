Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_Role

#Region "GetDataRowLike Functions"

	''' <summary>Get a single table row as a clsDrRR_Role object using custom WHERE clause parameters with a LIKE for strings</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="aspParams">Array of parameters to filter by</param>
	''' <returns>An instantiated clsDrRR_Role object if successful, otherwise Nothing</returns>
	''' <remarks>Assumes that each parameter name passed in has the same name (excluding 
	''' a prepended at sign) and case as the database field being compared.
	''' For example: @GivenName would be used to search a field named 
	''' "GivenName". Separate parameters with commas. The condition between the database 
	''' field and the parameter will be "LIKE" when the parameter value is a string, 
	''' otherwise "=".</remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_Role

		Dim drData As clsDrRR_Role = Nothing
		Try
			Dim lstFields As New System.Collections.Generic.List(Of String)
			' Every query in this class selects the same column list. Adding or renaming a column
			' means changing each copy, so all methods keep returning the same shape.
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each spParam As SqlParameter In aspParams
				' The name is used verbatim as the placeholder in the SQL text, so without the
				' leading "@" SQL Server would not read it as a parameter.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only a String value selects LIKE, and any % or _ in it acts as a wildcard; a
				' string without them matches much like equality. Any other value, including
				' DBNull, gets "=", and "= NULL" matches no rows under default ANSI_NULLS.
				If TypeOf spParam.Value Is String Then
					' Trim removes every leading and trailing "@", so "@RoleName" filters on
					' [RoleName]. The column name comes only from the parameter name, so it must
					' match a column of RR_Role or the server rejects the query.
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters no WHERE is added, and the whole table is read.
			If lstFields.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstFields.ToArray)
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				' Seconds. A query running longer throws a SqlException, which reaches the caller
				' through the wrapping catch below.
				cmdTemp.CommandTimeout = 15
				' AddRange attaches the caller's SqlParameter objects to this command. A parameter
				' can belong to only one collection at a time, so passing the same objects to a
				' second call raises an ArgumentException, which the catch below wraps. Create
				' fresh parameters for each call.
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Using dt As New clsDtRR_Role
						' Fill opens the connection if it is closed and closes it again
						' afterwards. An already open connection is left open.
						daTemp.Fill(dt)
						' There is no ORDER BY, so when several rows match, which one comes first
						' is not defined. With no parameters this can be any row of the table.
						' When nothing matches, drData stays Nothing.
						If dt.Rows.Count > 0 Then drData = DirectCast(dt.Rows(0), clsDrRR_Role)
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			' The original exception is kept as InnerException. Callers get an
			' ApplicationException for any SQL, timeout or parameter failure.
			Throw New System.ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try

		Return drData
	End Function

#End Region

#Region "GetDataRow Functions"

	''' <summary>Get a single table row as a clsDrRR_Role object by primary key</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="intID">Unique record identifier</param>
	''' <returns>An instantiated clsDrRR_Role object if successful, otherwise Nothing</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrRR_Role

		Dim drData As clsDrRR_Role = Nothing
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID"
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Using dt As New clsDtRR_Role
						daTemp.Fill(dt)
						' Returns Nothing rather than throwing when no row has this ID.
						If dt.Rows.Count > 0 Then drData = DirectCast(dt.Rows(0), clsDrRR_Role)
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try

		Return drData
	End Function

#End Region

#Region "GetDataTable Functions"

	''' <summary>Returns a filled data table of all records in the "RR_Role" table (unsorted)</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>The calling code should handle any exceptions</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtRR_Role

		' Assigned inside Try. Every failure path throws, so Return is reached only after Fill has
		' run.
		Dim dt As clsDtRR_Role
		Try
			' No ORDER BY, so the row order is whatever the server returns and can differ between
			' calls.
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

	''' <summary>Returns a filled data table of all records in the "RR_Role" table sorted by the order given</summary>
	''' <param name="strOrderBy">An SQL "ORDER BY" statement without the words "ORDER BY"</param>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>The calling code should handle any exceptions</remarks>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtRR_Role

		Dim dt As clsDtRR_Role
		Try
			' strOrderBy is appended as SQL text, not as a parameter. It must not be empty: an
			' empty value leaves a bare "ORDER BY", which fails as a syntax error and is wrapped
			' below.
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

	''' <summary>Get a filled data table of clsDrRR_Role objects using custom WHERE clause parameters</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="aspParams">Array of parameters to filter by</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>Assumes that each parameter name passed in has the same name (excluding 
	''' a prepended at sign) and case as the database field being compared.
	''' For example: @GivenName would be used to search a field named 
	''' "GivenName". Separate parameters with commas.</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_Role

		Dim dt As clsDtRR_Role
		Try
			Dim lstFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Unlike the Like variants, every parameter is compared with "=", strings
				' included. Strings therefore match exactly, subject to the column's collation.
				lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the result is the whole table, the same as the parameterless
			' overload.
			If lstFields.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstFields.ToArray)
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

	''' <summary>Get a filled data table of clsDrRR_Role objects using custom WHERE clause parameters, sorted by the order given</summary>
	''' <param name="strOrderBy">An SQL "ORDER BY" statement without the words "ORDER BY"</param>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="aspParams">Array of parameters to filter by</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>Assumes that each parameter name passed in has the same name (excluding 
	''' a prepended at sign) and case as the database field being compared.
	''' For example: @GivenName would be used to search a field named 
	''' "GivenName". Separate parameters with commas.</remarks>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_Role

		Dim dt As clsDtRR_Role
		Try
			Dim lstFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			If lstFields.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstFields.ToArray)
			' ORDER BY must come after WHERE, so it is appended only once the filter clause is
			' complete.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

#End Region

#Region "GetDataTableLike Functions"

	''' <summary>Get a filled data table of clsDrRR_Role objects using custom WHERE clause parameters with a LIKE for strings</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="aspParams">Array of parameters to filter by</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>Assumes that each parameter name passed in has the same name (excluding 
	''' a prepended at sign) and case as the database field being compared.
	''' For example: @GivenName would be used to search a field named 
	''' "GivenName". Separate parameters with commas. The condition between the database 
	''' field and the parameter will be "LIKE" when the parameter value is a string, 
	''' otherwise "=".</remarks>
	Friend Shared Overloads Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_Role

		Dim dt As clsDtRR_Role
		Try
			Dim lstFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values use LIKE and all other values use "=", the same rule as
				' GetDataRowLike. Unlike that method, every matching row is returned.
				If TypeOf spParam.Value Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstFields.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstFields.ToArray)
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

	''' <summary>Get a filled data table of clsDrRR_Role objects using custom WHERE clause parameters with a LIKE for strings, sorted by the order given</summary>
	''' <param name="strOrderBy">An SQL "ORDER BY" statement without the words "ORDER BY"</param>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="aspParams">Array of parameters to filter by</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>Assumes that each parameter name passed in has the same name (excluding 
	''' a prepended at sign) and case as the database field being compared.
	''' For example: @GivenName would be used to search a field named 
	''' "GivenName". Separate parameters with commas.</remarks>
	Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_Role

		Dim dt As clsDtRR_Role
		Try
			Dim lstFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values use LIKE and other values use "=", the same as GetDataTableLike.
				' The sort is then applied to the filtered rows.
				If TypeOf spParam.Value Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstFields.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstFields.ToArray)
			' strOrderBy follows the same rule as elsewhere: it is raw SQL text and must not be
			' empty.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

#End Region

#Region "GetDataTable Functions With Integer (for Enums)"

	''' <summary>Returns a filled data table of the records in the "RR_Role" table with the given ID</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="intID">Unique record identifier</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>The calling code should handle any exceptions</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtRR_Role

		Dim dt As clsDtRR_Role
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID"
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					' When no row has this ID the result is an empty table, not Nothing. Callers
					' must check Rows.Count.
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

	''' <summary>Returns a filtered data table of "RR_Role" records with the given integer ID (for Enums), sorted by the order given</summary>
	''' <param name="strOrderBy">Sort order of the results returned</param>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="intID">Unique record identifier</param>
	''' <returns>An instantiated clsDtRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>The calling code should handle any exceptions</remarks>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtRR_Role

		Dim dt As clsDtRR_Role
		Try
			' The filter leaves only rows with this ID, and strOrderBy must still be non-empty, or
			' the statement fails.
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					dt = New clsDtRR_Role
					daTemp.Fill(dt)
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return dt
	End Function

#End Region

#Region "GetDataSet Functions"

	''' <summary>Get a filled dataset of clsDrRR_Role objects using default SELECT SQL</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <returns>An instantiated clsDsRR_Role object if successful, otherwise throws an exception</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsRR_Role

		Dim ds As clsDsRR_Role
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					ds = New clsDsRR_Role
					' Rows go into the dataset table named "RR_Role". If the dataset has no table
					' of that name, Fill creates a new one under that name.
					daTemp.Fill(ds, "RR_Role")
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return ds
	End Function

	''' <summary>Get a filled dataset of clsDrRR_Role objects using default SELECT SQL sorted by the order given</summary>
	''' <param name="strOrderBy">Sort order</param>
	''' <param name="scConnection">Connection object to use for database access</param>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsRR_Role

		Dim ds As clsDsRR_Role
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					ds = New clsDsRR_Role
					' Same table name as GetDataSet, so both methods fill the same table of the
					' returned dataset.
					daTemp.Fill(ds, "RR_Role")
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return ds
	End Function

	''' <summary>Get a filled dataset of clsDrRR_Role objects using custom WHERE clause parameters</summary>
	''' <param name="scConnection">Connection object to use for database access</param>
	''' <param name="aspParams">Array of parameters to filter by</param>
	''' <returns>An instantiated clsDsRR_Role object if successful, otherwise throws an exception</returns>
	''' <remarks>Assumes that each parameter name passed in has the same name (excluding 
	''' a prepended at sign) and case as the database field being compared.
	''' For example: @GivenName would be used to search a field named 
	''' "GivenName". Separate parameters with commas.</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role

		Dim ds As clsDsRR_Role
		Try
			Dim lstFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Strings are compared with "=" here, as in GetDataTable with parameters. There is
				' no LIKE variant for datasets.
				lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the WHERE is omitted, and the result equals GetDataSet without
			' parameters.
			If lstFields.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstFields.ToArray)
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					ds = New clsDsRR_Role
					daTemp.Fill(ds, "RR_Role")
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New System.ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & exp.Message, exp)
		End Try
		Return ds
	End Function

#End Region

End Class
