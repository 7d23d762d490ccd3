Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRR_LoginAlias

#Region "Class Level Procedures"

	''' <summary>
	''' Checks that an ORDER BY list holds only column names, each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		If strOrderBy Is Nothing Then Return strOrderBy
		For Each strPart As String In strOrderBy.Split(","c)
			' Each comma-separated part must be one bare word or one bracketed name, optionally
			' followed by ASC or DESC in any letter case. "[LoginID] desc, Type" passes. "Type +
			' 1", "[A,B]" (split at its comma) and an empty string fail.
			If Not Regex.IsMatch(strPart, "^\s*(\[[^\[\]]+\]|\w+)(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		Next
		' The text is returned unchanged; the check only accepts or rejects it and never rewrites
		' it.
		Return strOrderBy
	End Function

#Region "Create/Read/Update/Delete"

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are sorted in the order specified by <paramref name="strOrderBy"/>.
	''' </summary>
	''' <param name="strOrderBy">
	''' A <see href="http://msdn.microsoft.com/en-us/library/system.string.aspx">String</see> containing an optional layer of ORDER BY.
	''' </param>
	''' <returns>
	''' A <see cref="clsDtRR_LoginAlias"/> containing the matching records.
	''' </returns>
	''' <remarks>
	''' Any object of type <see cref="clsDtRR_LoginAlias"/> will contain records sorted to the ORDER BY
	''' of the query used to fill it with data. It should be noted that <see cref="clsDtRR_LoginAlias"/>
	''' is derived from a <see cref="System.Data.DataTable"/>. <see cref="System.Data.DataTable"/>s have the
	''' ability to sort the data within them through a "<see href="http://msdn.microsoft.com/en-us/library/system.data.datatable.select.aspx">Select</see>"
	''' function. This allows <see cref="clsDtRR_LoginAlias"/> the ability
	''' to re-sort in memory using the "Select" function without having to hit the database to get a differently sorted table.
	''' </remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtRR_LoginAlias

		Try
			' ORDER BY is always appended here, so an empty strOrderBy fails the check and throws.
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					' The command gives up after 15 seconds, and a timeout surfaces as the wrapped
					' ApplicationException.
					sqlComm.CommandTimeout = 15
					Using sqlDa As New SqlDataAdapter(sqlComm)
						GetDataTableSort = New clsDtRR_LoginAlias
						' Fill loads the rows directly
						' in the typed table that is returned.
						sqlDa.Fill(GetDataTableSort)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' This Catch must stay above the general one, because the first matching Catch wins. A
			' bare Throw keeps the original stack trace.
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			' The "@" check and the ORDER BY check throw inside this Try, so their exceptions are
			' wrapped a second time. The original exception is kept as InnerException.
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are filtered through the parameters passed in <paramref name="aspParams"/>
	''' </summary>
	''' <param name="aspParams">
	''' An array of <see href="http://msdn.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.aspx">SqlParameter</see> containing an optional layer of WHERE parameters.
	''' </param>
	''' <returns>
	''' A <see cref="clsDtRR_LoginAlias"/> containing the matching records.
	''' </returns>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_LoginAlias

		Try
			' With no parameters the list stays empty and no WHERE is added, so every row is
			' returned. Conditions are joined with AND. A name given twice yields two conditions,
			' and the server rejects the repeated variable declaration.
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' .: Loop through parameters and build the WHERE clause ().
			For Each spParam As SqlParameter In aspParams
				' The name serves as both placeholder and column name, so a name without a leading
				' "@" is refused before any SQL is built.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The parameter name without its "@" becomes the column name, so "@LoginID" gives
				' "[LoginID] = @LoginID". Doubling "]" keeps the name inside one bracketed
				' identifier. Trim also strips trailing "@" characters, so the column text and the
				' placeholder can differ.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
			Next spParam

			' .: Assemble the final layer of SQL
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' .: Read from the database into a datatable.
			Using scnConn As New SqlConnection(Settings.RmsConnectionString)
			scnConn.Open()
			Using scmComm As New SqlCommand(strSql, scnConn)
			scmComm.CommandTimeout = 15
			' Each SqlParameter can sit in only one command's parameter collection, and disposing
			' the command does not remove it from there. Passing the same parameter objects to a
			' second call therefore throws an ArgumentException, which arrives through the wrapper
			' below.
			scmComm.Parameters.AddRange(aspParams)
			Using sdaAdap As New SqlDataAdapter(scmComm)
			GetDataTable = New clsDtRR_LoginAlias
			sdaAdap.Fill(GetDataTable)
			End Using
			End Using
			scnConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are filtered through the parameters passed in <paramref name="aspParams"/>. The records are sorted in the order specified by <paramref name="strOrderBy"/>.
	''' </summary>
	''' <param name="strOrderBy">
	''' A <see href="http://msdn.microsoft.com/en-us/library/system.string.aspx">String</see> containing an optional layer of ORDER BY.
	''' </param>
	''' <param name="aspParams">
	''' An array of <see href="http://msdn.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.aspx">SqlParameter</see> containing an optional layer of WHERE parameters.
	''' </param>
	''' <returns>
	''' A <see cref="clsDtRR_LoginAlias"/> containing the matching records.
	''' </returns>
	''' <remarks>
	''' Any object of type <see cref="clsDtRR_LoginAlias"/> will contain records sorted to the ORDER BY
	''' of the query used to fill it with data. It should be noted that <see cref="clsDtRR_LoginAlias"/>
	''' is derived from a <see cref="System.Data.DataTable"/>. <see cref="System.Data.DataTable"/>s have the
	''' ability to sort the data within them through a "<see href="http://msdn.microsoft.com/en-us/library/system.data.datatable.select.aspx">Select</see>"
	''' function. This allows <see cref="clsDtRR_LoginAlias"/> the ability
	''' to re-sort in memory using the "Select" function without having to hit the database to get a differently sorted table.
	''' </remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_LoginAlias

		Try
			' WHERE building works as in the unsorted GetDataTable: no parameters means no filter,
			' and conditions are joined with AND.
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' .: Loop through parameters and build the WHERE clause ().
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
			Next spParam

			' .: Assemble the final layer of SQL
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' ORDER BY has to follow the WHERE clause, so it is appended last. The sort text is
			' checked only after the parameters have passed their own check.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			' .: Read from the database into a datatable.
			Using scnConn As New SqlConnection(Settings.RmsConnectionString)
			scnConn.Open()
			Using scmComm As New SqlCommand(strSql, scnConn)
			scmComm.CommandTimeout = 15
			' The same one-collection rule for parameter objects applies here.
			scmComm.Parameters.AddRange(aspParams)
			Using sdaAdap As New SqlDataAdapter(scmComm)
			GetDataTableSort = New clsDtRR_LoginAlias
			sdaAdap.Fill(GetDataTableSort)
			End Using
			End Using
			scnConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are filtered through the parameters passed in <paramref name="aspParams"/> using the LIKE statement instead of =.
	''' </summary>
	''' <param name="aspParams">
	''' An array of <see href="http://msdn.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.aspx">SqlParameter</see> containing an optional layer of WHERE parameters.
	''' </param>
	''' <returns>
	''' A <see cref="clsDtRR_LoginAlias"/> containing the matching records.
	''' </returns>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_LoginAlias

		Try
			Dim lstWhere As New List(Of String)
			' Conditions are joined with AND, and an empty parameter list returns every row.
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' .: Loop through parameters and build the WHERE clause ().
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Only a String value switches the test to LIKE, and the caller supplies any % or
				' _ wildcards. Numbers, Nothing and DBNull keep "=". Under the default ANSI_NULLS
				' setting, "= NULL" matches no rows.
				If TypeOf spParam.Value Is String Then
					' The pattern travels as a parameter value, so quotes in it need no escaping.
					' Only LIKE's own wildcards have special meaning.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
				End If
			Next spParam

			' .: Assemble the final layer of SQL
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' .: Read from the database into a datatable.
			Using scnConn As New SqlConnection(Settings.RmsConnectionString)
			scnConn.Open()
			Using scmComm As New SqlCommand(strSql, scnConn)
			scmComm.CommandTimeout = 15
			' Parameter objects used here cannot be passed again to another call.
			scmComm.Parameters.AddRange(aspParams)
			Using sdaAdap As New SqlDataAdapter(scmComm)
			GetDataTableLike = New clsDtRR_LoginAlias
			sdaAdap.Fill(GetDataTableLike)
			End Using
			End Using
			scnConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are filtered through the parameters passed in <paramref name="aspParams"/> creating a WHERE [FieldName] LIKE Value statement instead of the normal WHERE [FieldName] = Value, if the parameter value is a String. The records are sorted in the order specified by <paramref name="strOrderBy"/>.
	''' </summary>
	''' <param name="strOrderBy">
	''' A <see href="http://msdn.microsoft.com/en-us/library/system.string.aspx">String</see> containing an optional layer of ORDER BY.
	''' </param>
	''' <param name="aspParams">
	''' An array of <see href="http://msdn.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.aspx">SqlParameter</see> containing an optional layer of WHERE parameters.
	''' </param>
	''' <returns>
	''' A <see cref="clsDtRR_LoginAlias"/> containing the matching records.
	''' </returns>
	''' <remarks>
	''' Any object of type <see cref="clsDtRR_LoginAlias"/> will contain records sorted to the ORDER BY
	''' of the query used to fill it with data. It should be noted that <see cref="clsDtRR_LoginAlias"/>
	''' is derived from a <see cref="System.Data.DataTable"/>. <see cref="System.Data.DataTable"/>s have the
	''' ability to sort the data within them through a "<see href="http://msdn.microsoft.com/en-us/library/system.data.datatable.select.aspx">Select</see>"
	''' function. This allows <see cref="clsDtRR_LoginAlias"/> the ability
	''' to re-sort in memory using the "Select" function without having to hit the database to get a differently sorted table.
	''' </remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_LoginAlias

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' .: Loop through parameters and build the WHERE clause ().
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' String values use LIKE and all other values use "=", as in GetDataTableLike.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
				End If
			Next spParam

			' .: Assemble the final layer of SQL
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Placed after WHERE; a malformed or empty sort text throws here and is wrapped below.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			' .: Read from the database into a datatable.
			Using scnConn As New SqlConnection(Settings.RmsConnectionString)
			scnConn.Open()
			Using scmComm As New SqlCommand(strSql, scnConn)
			scmComm.CommandTimeout = 15
			' The same one-collection rule for parameter objects applies here.
			scmComm.Parameters.AddRange(aspParams)
			Using sdaAdap As New SqlDataAdapter(scmComm)
			GetDataTableLikeSort = New clsDtRR_LoginAlias
			sdaAdap.Fill(GetDataTableLikeSort)
			End Using
			End Using
			scnConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a single record from table "RR_LoginAlias".
	''' </summary>
	''' <returns>
	''' A <see cref="clsDtRR_LoginAlias"/> containing zero (0) or one (1) <see cref="clsDrRR_LoginAlias"/>s.
	''' </returns>
	''' <remarks>
	''' The purpose of this function is to return a single record. If more than one record is returned, there will be a pile of bugs
	''' showing up from all over. This should be used in places like "GetUser", where the ID is used to uniquely
	''' identify the entity. Please do not use this in places like "GetUsersByOrganization" where this function would only
	''' return the first user record.
	''' </remarks>
	Friend Shared Function GetDataTable(ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDtRR_LoginAlias

		Try
			' The "zero or one row" result holds only where Type, ID and SID together are unique
			' in the table.
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@Type", bytType)
					sqlComm.Parameters.AddWithValue("@ID", intID)
					' AddWithValue takes the SQL type from the value: Byte as tinyint, Int32 as
					' int and String as nvarchar. If strSID is Nothing, the parameter has no value
					' and the command fails at Fill.
					sqlComm.Parameters.AddWithValue("@SID", strSID)
					Using sqlDa As New SqlDataAdapter(sqlComm)
						GetDataTable = New clsDtRR_LoginAlias
						sqlDa.Fill(GetDataTable)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a single record from table "RR_LoginAlias". The records are sorted in the order specified by <paramref name="strOrderBy"/>.
	''' </summary>
	''' <param name="strOrderBy">
	''' A <see href="http://msdn.microsoft.com/en-us/library/system.string.aspx">String</see> containing an optional layer of ORDER BY.
	''' </param>
	''' <returns>
	''' A <see cref="clsDtRR_LoginAlias"/> containing zero (0) or one (1) <see cref="clsDrRR_LoginAlias"/>s.
	''' </returns>
	''' <remarks>
	''' The purpose of this function is to return a single record. If more than one record is returned, there will be a pile of bugs
	''' showing up from all over. This should be used in places like "GetUser", where the ID is used to uniquely
	''' identify the entity. Please do not use this in places like "GetUsersByOrganization" where this function would only
	''' return the first user record.
	''' </remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDtRR_LoginAlias

		Try
			' The sort text can only reorder rows that share Type, ID and SID.
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@Type", bytType)
					sqlComm.Parameters.AddWithValue("@ID", intID)
					' As in the unsorted overload, a Nothing SID leaves the parameter without a
					' value.
					sqlComm.Parameters.AddWithValue("@SID", strSID)
					Using sqlDa As New SqlDataAdapter(sqlComm)
						GetDataTableSort = New clsDtRR_LoginAlias
						sqlDa.Fill(GetDataTableSort)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias".
	''' </summary>
	''' <returns>A <see cref="DataSet"/> containing the matching records.</returns>
	Friend Shared Function GetDataSet() As clsDsRR_LoginAlias

		Try
			' There is no filter and no ORDER BY, so row order is whatever the server returns.
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDa As New SqlDataAdapter(sqlComm)
						GetDataSet = New clsDsRR_LoginAlias
						' Fill puts the rows in the data set's table named "RR_LoginAlias" and
						' adds a new table if none has that name, so changing this name sends the
						' rows to a different table.
						sqlDa.Fill(GetDataSet, "RR_LoginAlias")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			' Any failure, including the "@" check, is wrapped with the original kept as
			' InnerException.
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are sorted in the order specified by <paramref name="strOrderBy"/>.
	''' </summary>
	''' <param name="strOrderBy">
	''' A <see href="http://msdn.microsoft.com/en-us/library/system.string.aspx">String</see> containing an optional layer of ORDER BY.
	''' </param>
	''' <returns>
	''' A <see cref="DataSet"/> containing the matching records.
	''' </returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRR_LoginAlias

		Try
			' An empty sort text throws here; callers who want no ordering use GetDataSet.
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSql, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDa As New SqlDataAdapter(sqlComm)
						GetDataSetSort = New clsDsRR_LoginAlias
						' The same table name as the other data set reads, so the rows go to the
						' same table.
						sqlDa.Fill(GetDataSetSort, "RR_LoginAlias")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are filtered through the parameters passed in <paramref name="aspParams"/>
	''' </summary>
	''' <param name="aspParams">
	''' An array of <see href="http://msdn.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.aspx">SqlParameter</see> containing an optional layer of WHERE parameters.
	''' </param>
	''' <returns>
	''' A <see cref="DataSet"/> containing the matching records.
	''' </returns>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' .: Loop through parameters and build the WHERE clause ().
			For Each spParam As SqlParameter In aspParams
				' The parameter name doubles as the column name, so the "@" is required.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
			Next spParam

			' .: Assemble the final layer of SQL
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' .: Read from the database into a datatable.
			Using scnConn As New SqlConnection(Settings.RmsConnectionString)
			scnConn.Open()
			Using scmComm As New SqlCommand(strSql, scnConn)
			scmComm.CommandTimeout = 15
			' The same one-collection rule for parameter objects applies here.
			scmComm.Parameters.AddRange(aspParams)
			Using sdaAdap As New SqlDataAdapter(scmComm)
			GetDataSet = New clsDsRR_LoginAlias
			' Rows go to the table named "RR_LoginAlias", which is added if the data set lacks it.
			sdaAdap.Fill(GetDataSet, "RR_LoginAlias")
			End Using
			End Using
			scnConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are filtered through the parameters passed in <paramref name="aspParams"/>. The records are sorted in the order specified by <paramref name="strOrderBy"/>.
	''' </summary>
	''' <param name="strOrderBy">
	''' A <see href="http://msdn.microsoft.com/en-us/library/system.string.aspx">String</see> containing an optional layer of ORDER BY.
	''' </param>
	''' <param name="aspParams">
	''' An array of <see href="http://msdn.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.aspx">SqlParameter</see> containing an optional layer of WHERE parameters.
	''' </param>
	''' <returns>
	''' A <see cref="DataSet"/> containing the matching records.
	''' </returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' .: Loop through parameters and build the WHERE clause ().
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
			Next spParam

			' .: Assemble the final layer of SQL
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' ORDER BY follows the WHERE clause, and an empty sort text throws.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			' .: Read from the database into a datatable.
			Using scnConn As New SqlConnection(Settings.RmsConnectionString)
			scnConn.Open()
			Using scmComm As New SqlCommand(strSql, scnConn)
			scmComm.CommandTimeout = 15
			' The same one-collection rule for parameter objects applies here.
			scmComm.Parameters.AddRange(aspParams)
			Using sdaAdap As New SqlDataAdapter(scmComm)
			GetDataSetSort = New clsDsRR_LoginAlias
			sdaAdap.Fill(GetDataSetSort, "RR_LoginAlias")
			End Using
			End Using
			scnConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads a set of records from table "RR_LoginAlias". The records are filtered through the parameters passed in <paramref name="aspParams"/> using the LIKE statement instead of =.
	''' </summary>
	''' <param name="aspParams">
	''' An array of <see href="http://msdn.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.aspx">SqlParameter</see> containing an optional layer of WHERE parameters.
	''' </param>
	''' <returns>A <see cref="DataSet"/> containing the matching records.</returns>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' .: Loop through parameters and build the WHERE clause ().
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' String values use LIKE with caller-supplied wildcards; all other values,
				' including DBNull, use "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
				End If
			Next spParam

			' .: Assemble the final layer of SQL
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			' .: Read from the database into a datatable.
			Using scnConn As New SqlConnection(Settings.RmsConnectionString)
			scnConn.Open()
			Using scmComm As New SqlCommand(strSql, scnConn)
			scmComm.CommandTimeout = 15
			' The same one-collection rule for parameter objects applies here.
			scmComm.Parameters.AddRange(aspParams)
			Using sdaAdap As New SqlDataAdapter(scmComm)
			GetDataSetLike = New clsDsRR_LoginAlias
			sdaAdap.Fill(GetDataSetLike, "RR_LoginAlias")
			End Using
			End Using
			scnConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw		' .: Don't treat a Response.End or Server.Transfer as an error :.
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

#End Region	' R of CRUD

#End Region	' Class Level Procedures

End Class
