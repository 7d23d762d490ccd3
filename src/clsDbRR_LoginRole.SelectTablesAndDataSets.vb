Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_LoginRole

#Region "Generated Public Methods"		' DbTableQuery("RR_LoginRole").vb

	''' <summary>
	''' Gets a clsDtRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDbRR_LoginRole.clsDtRR_LoginRole

		' Called when no filter is needed. strOrderBy is appended verbatim after ORDER BY, so it
		' must already be valid SQL sort text such as "[AppID], [RoleID] DESC". An empty string
		' leaves a bare ORDER BY, which the server rejects, and that surfaces as the
		' ApplicationException below.
		Dim tb As clsDtRR_LoginRole
		Dim strSql As String

		Try
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] ORDER BY " & strOrderBy

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						tb = New clsDtRR_LoginRole
						da.Fill(tb)
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wraps every other failure, including connection errors, SQL errors and timeouts,
			' keeping the original as InnerException.
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		' Every failure path above throws, so tb is always assigned when this line is reached.
		Return tb
	End Function

	''' <summary>
	''' Gets a clsDtRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="aspParams">One or more parameter names and values to include in the query.</param>
	Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDbRR_LoginRole.clsDtRR_LoginRole

		' Builds one equality test per parameter, joined with AND. With no parameters there is no
		' WHERE clause and every row is returned.
		Dim tb As clsDtRR_LoginRole
		Dim listConditions As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String

		Try
			' Create the command.
			listConditions = New List(Of String)
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam In aspParams
				' The column name comes from the parameter name, so each name must be "@" plus a
				' column of RR_LoginRole, e.g. "@RoleID".
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes "@" from both ends, so "@RoleID" becomes "[RoleID] = @RoleID".
				listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray(), " AND ")

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					' The same SqlParameter objects are attached to this command, and a
					' SqlParameter can belong to only one command's collection at a time.
					cmd.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						tb = New clsDtRR_LoginRole
						da.Fill(tb)
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return tb
	End Function

	''' <summary>
	''' Gets a clsDtRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	''' <param name="aspParams">One or more parameter names and values to include in the query.</param>
	Friend Shared Function GetDataTableSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDbRR_LoginRole.clsDtRR_LoginRole

		Dim tb As clsDtRR_LoginRole
		Dim listConditions As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String

		Try
			' Create the command.
			listConditions = New List(Of String)
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray(), " AND ")
			' ORDER BY must come after the WHERE clause, so it is appended last. strOrderBy is
			' taken verbatim, as in the unfiltered overload.
			strSql &= " ORDER BY " & strOrderBy

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						tb = New clsDtRR_LoginRole
						da.Fill(tb)
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return tb
	End Function

	''' <summary>
	''' Gets a clsDtRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="aspParams">One or more parameter names and values to include in the query.</param>
	Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDbRR_LoginRole.clsDtRR_LoginRole

		' Like GetDataTable(ParamArray), but string values are matched with LIKE. The caller puts
		' any % or _ wildcards into the value itself, e.g. "Admin%". A string with no wildcards
		' matches like equality.
		Dim tb As clsDtRR_LoginRole
		Dim listConditions As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String

		Try
			' Create the command.
			listConditions = New List(Of String)
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A Nothing value is not a String, so it takes the equality branch, as do numbers
				' and DBNull.Value. Under the default ANSI_NULLS setting, "= NULL" matches no
				' rows.
				If TypeOf spParam.Value Is String Then
					listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray(), " AND ")

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						tb = New clsDtRR_LoginRole
						da.Fill(tb)
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return tb
	End Function

	''' <summary>
	''' Gets a clsDtRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	''' <param name="aspParams">One or more parameter names and values to include in the query.</param>
	Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDbRR_LoginRole.clsDtRR_LoginRole

		' Same filter rules as GetDataTableLike, with strOrderBy appended after the WHERE clause.
		Dim tb As clsDtRR_LoginRole
		Dim listConditions As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String

		Try
			' Create the command.
			listConditions = New List(Of String)
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray(), " AND ")
			strSql &= " ORDER BY " & strOrderBy

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						tb = New clsDtRR_LoginRole
						da.Fill(tb)
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return tb
	End Function

	''' <summary>
	''' Gets a clsDtRR_LoginRole containing records from the database table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDbRR_LoginRole.clsDtRR_LoginRole

		' Filters on LoginID and AppID only. Every matching row is returned, whatever its RoleID,
		' and an empty table comes back if none match.
		Dim tb As clsDtRR_LoginRole
		Dim strSql As String

		Try
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					' AddWithValue infers the parameter type from the Integer arguments.
					cmd.Parameters.AddWithValue("@LoginID", intLoginID)
					cmd.Parameters.AddWithValue("@AppID", intAppID)
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						tb = New clsDtRR_LoginRole
						da.Fill(tb)
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return tb
	End Function

	''' <summary>
	''' Gets a clsDtRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDbRR_LoginRole.clsDtRR_LoginRole

		Dim tb As clsDtRR_LoginRole
		Dim strSql As String

		Try
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID ORDER BY " & strOrderBy

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@LoginID", intLoginID)
					cmd.Parameters.AddWithValue("@AppID", intAppID)
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						tb = New clsDtRR_LoginRole
						da.Fill(tb)
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return tb
	End Function

	''' <summary>
	''' Gets a clsDsRR_LoginRole containing records from the database table.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsRR_LoginRole

		Dim ds As clsDsRR_LoginRole
		Dim strSql As String

		Try
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						ds = New clsDsRR_LoginRole
						' Fill loads into the DataSet table named "RR_LoginRole". If
						' clsDsRR_LoginRole defines no table with that name, Fill adds a new one
						' instead.
						da.Fill(ds, "RR_LoginRole")
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return ds
	End Function

	''' <summary>
	''' Gets a clsDsRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsRR_LoginRole

		Dim ds As clsDsRR_LoginRole
		Dim strSql As String

		Try
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] ORDER BY " & strOrderBy

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						ds = New clsDsRR_LoginRole
						da.Fill(ds, "RR_LoginRole")
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return ds
	End Function

	''' <summary>
	''' Gets a clsDsRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="aspParams">One or more parameter names and values to include in the query.</param>
	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsRR_LoginRole

		Dim ds As clsDsRR_LoginRole
		Dim listConditions As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String

		Try
			' Create the command.
			listConditions = New List(Of String)
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray(), " AND ")

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						ds = New clsDsRR_LoginRole
						da.Fill(ds, "RR_LoginRole")
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return ds
	End Function

	''' <summary>
	''' Gets a clsDsRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="strOrderBy">The column sort order.</param>
	''' <param name="aspParams">One or more parameter names and values to include in the query.</param>
	Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsRR_LoginRole

		Dim ds As clsDsRR_LoginRole
		Dim listConditions As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String

		Try
			' Create the command.
			listConditions = New List(Of String)
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray(), " AND ")
			strSql &= " ORDER BY " & strOrderBy

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						ds = New clsDsRR_LoginRole
						da.Fill(ds, "RR_LoginRole")
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return ds
	End Function

	''' <summary>
	''' Gets a clsDsRR_LoginRole containing records from the database table.
	''' </summary>
	''' <param name="aspParams">One or more parameter names and values to include in the query.</param>
	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsRR_LoginRole

		Dim ds As clsDsRR_LoginRole
		Dim listConditions As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String

		Try
			' Create the command.
			listConditions = New List(Of String)
			strSql = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray(), " AND ")

			Using conn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				conn.Open()
				Using cmd As New SqlCommand(strSql, conn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						' Load the table via the data adapter.
						ds = New clsDsRR_LoginRole
						da.Fill(ds, "RR_LoginRole")
					End Using
				End Using
				conn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return ds
	End Function

#End Region		' Generated Public Methods

End Class
