' Reads rows of the RR_AppKey table through SqlClient and returns them either as a typed dataset
' or as a single typed row. Each method starts from the same ten-column SELECT. Most then turn the
' supplied SqlParameter names into WHERE conditions joined by AND, and the Sort variants append a
' caller-supplied ORDER BY. A SqlDataAdapter then runs the command and fills the result. The
' GetDataRow methods also take a SqlTransaction so the read can join work already in progress on
' that connection. Every failure other than ThreadAbortException comes back wrapped in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_AppKey

#Region "Get Methods"

	''' <summary>
	''' Returns every row whose columns equal the given parameters. With no parameters there is no
	''' WHERE clause, so the whole table comes back.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
		Try
			' Build the SQL command string
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			' Each parameter name also serves as the column name, so the caller must name
			' parameters after real RR_AppKey columns.
			For Each spParam As SqlParameter In aspParams
				' The '@' prefix is required because the same name is written both as the
				' bracketed column and as the placeholder. A bad name throws before any SQL is
				' sent, and the catch below wraps that exception as well.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends. For example, "@Code" with "@Version" gives
				' "[Code] = @Code AND [Version] = @Version" once the list is joined below.
				astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' An empty ParamArray leaves the list empty, which keeps the statement from ending in
			' a bare " WHERE ".
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If

			' Execute command to get dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				' Fifteen seconds, after which the command fails and the error is wrapped below.
				scCommand.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached, so their names must match
				' the placeholders written into the WHERE clause.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					' Naming the table "RR_AppKey" makes the adapter load into the typed dataset's
					' table of that name rather than a generic "Table". If the connection is
					' closed, Fill opens it and closes it again afterwards.
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not disguised as a data error.
			Throw
		Catch ex As Exception
			' The message gives the table and the inner message, and the original exception stays
			' available as InnerException.
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same filtering as GetDataSet, with the rows sorted by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
		Try
			' Build the SQL command string with sorting
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If
			' strOrderBy is inserted verbatim after the WHERE clause, so it must already be valid
			' SQL such as "[Name] DESC". An empty string leaves a dangling ORDER BY, and the
			' server rejects it.
			strCmdText &= " ORDER BY " & strOrderBy

			' Execute command to get dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Like GetDataSet, but string-valued parameters are matched with LIKE, so the caller supplies
	''' any wildcards inside the value itself.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
		Try
			' Build the SQL command string
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice depends on the runtime type of Value. For example, @Name = "AB%"
				' gives "[Name] LIKE @Name", while @Version = 3, DBNull or Nothing gives
				' "[Version] = @Version".
				If TypeOf spParam.Value Is String Then
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If

			' Execute command to get the dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the LIKE filtering of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
		Try
			' Build the SQL command string with sorting
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If
			' Appended after the WHERE clause because SQL requires ORDER BY to follow it.
			strCmdText &= " ORDER BY " & strOrderBy

			' Execute command to get the dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Looks up by ID through a fixed query, so no parameter-name checks are needed. The dataset
	''' holds one row, or none when the ID is absent.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsRR_AppKey
		Try
			' Build the SQL command string
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"

			' Execute command to get the dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' The ORDER BY text follows the fixed ID filter. Because at most the rows sharing one ID are
	''' returned, the sort has little to order.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsRR_AppKey
		Try
			' Build the SQL command string
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Execute command to get the dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Runs the same statement as GetDataSet(connection, ID) and returns a dataset rather than a
	''' single row.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsRR_AppKey
		Try
			' Build the SQL command string
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"

			' Execute command to get the dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetRecord: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Has the same equality filtering and the same empty-parameter behaviour as the parameter form
	''' of GetDataSet. Errors are labelled GetRecord.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
		Try
			' Build the SQL command string
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If

			' Execute command to get dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetRecord: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Behaves like GetDataSetLike: strings use LIKE and everything else uses =. Errors are
	''' labelled GetRecord.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
		Try
			' Build the SQL command string
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If

			' Execute command to get dataset
			Using scCommand As New SqlCommand(strCmdText, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsValue As New clsDsRR_AppKey
					sdaAdapter.Fill(dsValue, "RR_AppKey")
					Return dsValue
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetRecord: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Reads the whole table and keeps only the first row. With no ORDER BY, SQL leaves it to the
	''' server which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbRR_AppKey.clsDrRR_AppKey
		' Create the dr to be returned
		Dim drValue As clsDbRR_AppKey.clsDrRR_AppKey = Nothing
		Try
			' Create the SQL command string
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

			' Execute command to get the data row
			Using scCommand As New SqlCommand(strCmdText, scConnection, stTransaction)
				' When a transaction is passed, SqlCommand requires that it belongs to
				' scConnection and that the connection is open.
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDbRR_AppKey.clsDtRR_AppKey
						' Fill loads into the typed table, so the rows can be cast to the typed
						' row class below.
						sdaAdapter.Fill(dt)
						' Zero rows leaves drValue as Nothing, and callers must check for that.
						If dt.Rows.Count > 0 Then drValue = DirectCast(dt.Rows(0), clsDbRR_AppKey.clsDrRR_AppKey)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
		' Reached only when no exception was thrown. The result is the first typed row or Nothing.
		Return drValue
	End Function

	''' <summary>
	''' Applies the equality WHERE building of GetDataSet inside the given transaction and returns
	''' only the first matching row. If more than one row matches, the rest are dropped.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_AppKey.clsDrRR_AppKey
		' Create the dr to be returned
		Dim drValue As clsDbRR_AppKey.clsDrRR_AppKey = Nothing
		Try
			' Build the SQL command string
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If

			' Execute command to get the data row
			Using scCommand As New SqlCommand(strCmdText, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' These must be the parameters that produced the WHERE text above, or the command
				' fails on undeclared placeholders.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDbRR_AppKey.clsDtRR_AppKey
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then drValue = DirectCast(dt.Rows(0), clsDbRR_AppKey.clsDrRR_AppKey)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
		Return drValue
	End Function

	''' <summary>
	''' Applies the LIKE-or-equals rule of GetDataSetLike within the transaction and returns the
	''' first match or Nothing.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbRR_AppKey.clsDrRR_AppKey
		' Create the dr to be returned
		Dim drValue As clsDbRR_AppKey.clsDrRR_AppKey = Nothing
		Try
			' Build the SQL command string
			Dim astrParams As New List(Of String)
			Dim strCmdText As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, @Code = "K%" matches any code starting with K, and only the first
				' such row is kept.
				If TypeOf spParam.Value Is String Then
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrParams.Count > 0 Then
				strCmdText &= " WHERE " & Join(astrParams.ToArray, " AND ")
			End If

			' Execute command to get the data row
			Using scCommand As New SqlCommand(strCmdText, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDbRR_AppKey.clsDtRR_AppKey
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then drValue = DirectCast(dt.Rows(0), clsDbRR_AppKey.clsDrRR_AppKey)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
		End Try
		' Nothing means no row matched, while a failure surfaces as an ApplicationException
		' instead.
		Return drValue
	End Function

#End Region

End Class
