#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

#End Region

Partial Friend NotInheritable Class clsDbRR_LoginAlias

#Region " Select Functions "

	' Select records into a clsDsRR_LoginAlias typed DataSet by Primary Key parameters.
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDsRR_LoginAlias

		Try

			Dim strSQL As String
			strSQL = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID"

			' Fill opens the connection if it is closed and closes it again afterwards. A
			' connection that is already open is left open.
			Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
				' A query running past 15 seconds raises a timeout, which the Catch below wraps
				' like any other error.
				cmdSelect.CommandTimeout = 15
				' AddWithValue takes the SQL type from the .NET type, so @Type is sent as tinyint,
				' @ID as int and @SID as nvarchar.
				cmdSelect.Parameters.AddWithValue("@Type", bytType)
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				' If strSID is Nothing, the parameter carries no value and the server reports @SID
				' as not supplied, so the call fails rather than matching NULL.
				cmdSelect.Parameters.AddWithValue("@SID", strSID)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDsRR_LoginAlias DataSet object.
					Dim dsData As New clsDsRR_LoginAlias

					' Fill the clsDsRR_LoginAlias DataSet with the RR_LoginAlias table.
					dadData.Fill(dsData, "RR_LoginAlias")

					' Return the clsDsRR_LoginAlias DataSet
					Return dsData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so that it is not reported as a data retrieval
			' error.
			Throw

		Catch ex As Exception
			' Every other failure, including a timeout or a bad column name, is wrapped with the
			' method and table name. The original error is kept as InnerException.
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Select records into a clsDsRR_LoginAlias typed DataSet by Primary Key parameters.
	' The DataSet is sorted by a specified column.
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDsRR_LoginAlias

		Try

			Dim strSQL As String
			' The sort text is added to the SQL as written, so it goes through ValidOrderBy first.
			' An unknown column or direction throws here, before any command is built.
			strSQL = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID ORDER BY " & ValidOrderBy(strOrderBy)

			Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@Type", bytType)
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				cmdSelect.Parameters.AddWithValue("@SID", strSID)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDsRR_LoginAlias DataSet object.
					Dim dsData As New clsDsRR_LoginAlias

					' Fill the clsDsRR_LoginAlias DataSet with the RR_LoginAlias table.
					dadData.Fill(dsData, "RR_LoginAlias")

					' Return the clsDsRR_LoginAlias DataSet
					Return dsData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Single-record Select by Primary Key parameters.
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDsRR_LoginAlias

		' This is the same query as GetDataSet by key. The DataSet holds either no row or the
		' single row that matches the key.
		Try

			Dim strSQL As String
			strSQL = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID"

			Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@Type", bytType)
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				cmdSelect.Parameters.AddWithValue("@SID", strSID)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDsRR_LoginAlias DataSet object.
					Dim dsData As New clsDsRR_LoginAlias

					' Fill the clsDsRR_LoginAlias DataSet with the RR_LoginAlias table.
					dadData.Fill(dsData, "RR_LoginAlias")

					' Return the clsDsRR_LoginAlias DataSet
					Return dsData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetRecord: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Return a clsDsRR_LoginAlias DataSet of one record selected by a list of SqlParameters.
	' Parameters:
	'	- scConnection: A SqlConnection object.
	'	- aspParams(): An array of SqlParameter objects.
	' Returns: A clsDsRR_LoginAlias DataSet.
	' Usage: Dim dsRR_LoginAlias As clsDsRR_LoginAlias = clsDbRR_LoginAlias.GetRecord(scConnection, New SqlParameter("@ColumnName", strColumnValue)[, ...])
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias

		' The "one record" in the description holds only when the parameters pin down a unique
		' row; otherwise every matching row is returned.
		Try

			' Build a list of selection parameter name/value pairs.
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			For Each sqlParam As SqlParameter In aspParams
				If (Not sqlParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' The column name is the parameter name with its '@' removed. For example,
				' "@LoginID" becomes "[LoginID] = @LoginID". The name must therefore match a
				' column of RR_LoginAlias, or the server rejects the query and the error is
				' wrapped below.
				aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
			Next

			' Add a WHERE clause to filter for the requested parameters.
			If (aList.Count > 0) Then
				sSql &= " WHERE " & VB.Join(aList.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(sSql, scConnection)
				cmdSelect.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached to this command. A
				' SqlParameter can belong to only one parameter collection, so each call needs new
				' parameter objects.
				cmdSelect.Parameters.AddRange(aspParams)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDsRR_LoginAlias DataSet object.
					Dim dsData As New clsDsRR_LoginAlias

					' Fill the clsDsRR_LoginAlias DataSet with the RR_LoginAlias table.
					dadData.Fill(dsData, "RR_LoginAlias")

					' Return the clsDsRR_LoginAlias DataSet
					Return dsData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetRecord: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Return a clsDsRR_LoginAlias DataSet of one record selected by a list of SqlParameters.
	' Uses "Like" for string parameters.
	' Parameters:
	'	- scConnection: A SqlConnection object.
	'	- aspParams(): An array of SqlParameter objects.
	' Returns: A clsDsRR_LoginAlias DataSet.
	' Usage: Dim dsRR_LoginAlias As clsDsRR_LoginAlias = clsDbRR_LoginAlias.GetRecordLike(scConnection, New SqlParameter("@ColumnName", strColumnValue)[, ...])
	Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_LoginAlias

		Try

			' Build a list of selection parameter name/value pairs.
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			For Each sqlParam As SqlParameter In aspParams
				If (Not sqlParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' String values are used as LIKE patterns, so '%' and '_' in them act as
				' wildcards. Values of any other type, including Nothing and DBNull, are compared
				' with "=".
				If (TypeOf sqlParam.Value Is String) Then
					aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sqlParam.ParameterName)
				Else
					aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' Add a WHERE clause to filter for the requested parameters.
			If (aList.Count > 0) Then
				sSql &= " WHERE " & VB.Join(aList.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(sSql, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDsRR_LoginAlias DataSet object.
					Dim dsData As New clsDsRR_LoginAlias

					' Fill the clsDsRR_LoginAlias DataSet with the RR_LoginAlias table.
					dadData.Fill(dsData, "RR_LoginAlias")

					' Return the clsDsRR_LoginAlias DataSet
					Return dsData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetRecord: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Select the first record of the table.
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRR_LoginAlias.clsDrRR_LoginAlias

		Try

			Dim strSQL As String
			strSQL = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			' The transaction must be passed if the connection has one pending, or the command is
			' refused. Pass Nothing when none is open.
			Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					Using tblData As New clsDbRR_LoginAlias.clsDtRR_LoginAlias

						' Fill the clsDtRR_LoginAlias data table.
						dadData.Fill(tblData)

						' Only the first row is returned. Without an ORDER BY, which row comes
						' first is up to the server whenever the table holds more than one.
						If (tblData.Rows.Count > 0) Then
							Return CType(tblData.Rows(0), clsDbRR_LoginAlias.clsDrRR_LoginAlias)
						End If

					End Using	' tblData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

		' This is reached only when the query returned no rows, so callers must allow for Nothing.
		' Errors throw instead of returning Nothing.
		Return Nothing

	End Function

	' Select a single record based upon a list of columns and values
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_LoginAlias.clsDrRR_LoginAlias

		Try

			' Build a list of selection parameter name/value pairs.
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			For Each sqlParam As SqlParameter In aspParams
				If (Not sqlParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
			Next

			' Add a WHERE clause to filter for the requested parameters.
			If (aList.Count > 0) Then
				sSql &= " WHERE " & VB.Join(aList.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(sSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					Using tblData As New clsDbRR_LoginAlias.clsDtRR_LoginAlias

						' Fill the clsDtRR_LoginAlias data table.
						dadData.Fill(tblData)

						' Only the first row is returned. When several rows match, which one comes
						' first is up to the server, since the query has no ORDER BY.
						If (tblData.Rows.Count > 0) Then
							Return CType(tblData.Rows(0), clsDbRR_LoginAlias.clsDrRR_LoginAlias)
						End If

					End Using	' tblData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

		Return Nothing

	End Function

	' Return a clsDrRR_LoginAlias data row of one record selected by a list of Sql-Parameters.
	' Uses "Like" for string parameters.
	' Parameters:
	'	- scConnection: A SqlConnection object.
	'	- stTransaction: A SqlTransaction object.
	'	- aspParams(): An array of SqlParameter objects.
	' Returns: A clsDrRR_LoginAlias data row.
	' Usage: Dim drRR_LoginAlias As clsDrRR_LoginAlias = clsDbRR_LoginAlias.GetDataRowLike(scConnection, stTransaction, New SqlParameter("@ColumnName", strColumnValue)[, ...])
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_LoginAlias.clsDrRR_LoginAlias

		Try

			' Build a list of selection parameter name/value pairs.
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			For Each sqlParam As SqlParameter In aspParams
				If (Not sqlParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' String values are used as LIKE patterns, so '%' and '_' in them act as
				' wildcards. Values of any other type, including Nothing and DBNull, are compared
				' with "=".
				If (TypeOf sqlParam.Value Is String) Then
					aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sqlParam.ParameterName)
				Else
					aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' Add a WHERE clause to filter for the requested parameters.
			If (aList.Count > 0) Then
				sSql &= " WHERE " & VB.Join(aList.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(sSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					Using tblData As New clsDbRR_LoginAlias.clsDtRR_LoginAlias

						' Fill the clsDtRR_LoginAlias data table.
						dadData.Fill(tblData)

						If (tblData.Rows.Count > 0) Then
							Return CType(tblData.Rows(0), clsDbRR_LoginAlias.clsDrRR_LoginAlias)
						End If

					End Using	' tblData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

		Return Nothing

	End Function

	' Single-record Select by Primary Key parameters.
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDbRR_LoginAlias.clsDrRR_LoginAlias

		' The key columns select at most one row, so the first row is the match.
		Try

			Dim strSQL As String
			strSQL = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] WHERE [Type] = @Type AND [ID] = @ID AND [SID] = @SID"

			Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@Type", bytType)
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				cmdSelect.Parameters.AddWithValue("@SID", strSID)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					Using tblData As New clsDbRR_LoginAlias.clsDtRR_LoginAlias

						' Fill the clsDtRR_LoginAlias data table.
						dadData.Fill(tblData)

						If (tblData.Rows.Count > 0) Then
							Return CType(tblData.Rows(0), clsDbRR_LoginAlias.clsDrRR_LoginAlias)
						End If

					End Using	' tblData

				End Using	' dadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

		' This is reached only when no row has this key, so callers must allow for Nothing.
		Return Nothing

	End Function

	' Select records into a clsDtRR_LoginAlias data table unsorted.
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRR_LoginAlias.clsDtRR_LoginAlias

		Try

			Dim strSQL As String
			strSQL = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDtRR_LoginAlias data table object.
					Dim tblRR_LoginAlias As New clsDbRR_LoginAlias.clsDtRR_LoginAlias()

					' Fill the clsDtRR_LoginAlias data table with the RR_LoginAlias table.
					dadData.Fill(tblRR_LoginAlias)

					' The data table is returned to the client.
					Return tblRR_LoginAlias

				End Using	' DadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Select records into a clsDtRR_LoginAlias data table sorted by a specified column.
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRR_LoginAlias.clsDtRR_LoginAlias

		Try

			Dim strSQL As String
			' The sort text is added to the SQL as written, so it goes through ValidOrderBy first.
			' A null or empty order throws instead of returning an unsorted table.
			strSQL = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias] ORDER BY " & ValidOrderBy(strOrderBy)

			Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDtRR_LoginAlias data table object.
					Dim tblRR_LoginAlias As New clsDbRR_LoginAlias.clsDtRR_LoginAlias()

					' Fill the clsDtRR_LoginAlias data table with the RR_LoginAlias table.
					dadData.Fill(tblRR_LoginAlias)

					' The data table is returned to the client.
					Return tblRR_LoginAlias

				End Using	' DadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Create a clsDtRR_LoginAlias data table based upon a list of columns and values
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_LoginAlias.clsDtRR_LoginAlias

		Try

			' Build a list of selection parameter name/value pairs.
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			For Each sqlParam As SqlParameter In aspParams
				If (Not sqlParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
			Next

			' Add a WHERE clause to filter for the requested parameters.
			If (aList.Count > 0) Then
				sSql &= " WHERE " & VB.Join(aList.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(sSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDtRR_LoginAlias data table object.
					Dim tblRR_LoginAlias As New clsDbRR_LoginAlias.clsDtRR_LoginAlias()

					' Fill the clsDtRR_LoginAlias data table with the RR_LoginAlias table.
					dadData.Fill(tblRR_LoginAlias)

					' The data table is returned to the client.
					Return tblRR_LoginAlias

				End Using	' DadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

	' Create a clsDtRR_LoginAlias data table based upon a list of columns and values, sorted by a specified column.
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_LoginAlias.clsDtRR_LoginAlias

		Try

			' Build a list of selection parameter name/value pairs.
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [Type], [ID], [SID], [LoginID] FROM [RR_LoginAlias]"

			For Each sqlParam As SqlParameter In aspParams
				If (Not sqlParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				aList.Add("[" & sqlParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
			Next

			' Add a WHERE clause to filter for the requested parameters.
			If (aList.Count > 0) Then
				sSql &= " WHERE " & VB.Join(aList.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause, so it is appended only after the filter has
			' been built. It also runs when no filter parameters are given.
			sSql &= " ORDER BY " & ValidOrderBy(strOrderBy)

			Using cmdSelect As SqlCommand = New SqlCommand(sSql, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using dadData As SqlDataAdapter = New SqlDataAdapter(cmdSelect)

					' Create a clsDtRR_LoginAlias data table object.
					Dim tblRR_LoginAlias As New clsDbRR_LoginAlias.clsDtRR_LoginAlias()

					' Fill the clsDtRR_LoginAlias data table with the RR_LoginAlias table.
					dadData.Fill(tblRR_LoginAlias)

					' The data table is returned to the client.
					Return tblRR_LoginAlias

				End Using	' DadData

			End Using	' cmdSelect

		Catch thr As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " Other Functions "

	' Accept only a list of the table's columns, each optionally followed by ASC or DESC.
	Private Shared Function ValidOrderBy(ByVal strOrderBy As String) As String

		' These names must stay in step with the SELECT column list used throughout this class,
		' because an ORDER BY term is accepted only if it appears here.
		Dim astrColumns() As String = {"Type", "ID", "SID", "LoginID"}
		Dim strList As String = If(strOrderBy, "")

		' Each comma-separated term must be a bare column name, optionally followed by ASC or
		' DESC. An empty or null list, or a trailing comma, leaves an empty term that fails the
		' check and throws. For example, "[ID] desc, LoginID" passes, while "ID," and "Name ASC"
		' throw.
		For Each strTerm As String In strList.Split(","c)
			Dim astrWords() As String = strTerm.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			Dim blnValid As Boolean = (astrWords.Length = 1 OrElse (astrWords.Length = 2 AndAlso (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase))))
			If (blnValid) Then
				' Square brackets are optional, so "[ID]" and "ID" are both accepted, and the
				' column match ignores case.
				Dim strColumn As String = astrWords(0).TrimStart("["c).TrimEnd("]"c)
				blnValid = Array.Exists(astrColumns, Function(s As String) String.Equals(s, strColumn, StringComparison.OrdinalIgnoreCase))
			End If
			If (Not blnValid) Then Throw New ApplicationException("Invalid sort order: " & strList)
		Next

		' The caller's string is returned unchanged, brackets and spacing included, once every
		' term has passed.
		Return strList

	End Function

#End Region

End Class
