' Reads the ID, TableName, LastUpdated and DBTimeStamp columns of the RRTouch_LastSynchronized
' table into typed containers: a data set, a whole typed table, or the first typed row of a
' result. Every method starts from the same fixed SELECT. Some add a WHERE clause built from the
' names of the SqlParameter objects passed in, and some add an ORDER BY clause from a caller
' string. A SqlDataAdapter then fills the container. GetRecord and GetRecordLike open and close
' their own connection from Settings.RmsConnectionString, while the rest run on a connection the
' caller supplies. Each failure other than a thread abort is rethrown as an ApplicationException
' that names the method and carries the original exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRRTouch_LastSynchronized

#Region " Select "

	''' <summary>
	''' Returns a new typed data set whose "RRTouch_LastSynchronized" table holds every row matching
	''' all of the given parameters by equality. With no parameters, it returns every row in the
	''' table.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsRRTouch_LastSynchronized
		' This is only assigned inside the Using block. Any exception before that point leaves
		' through a Throw in the Catch blocks, so the Return below never sees an unassigned value.
		Dim dsData As clsDsRRTouch_LastSynchronized

		Try
			' ACCESSOR ONLY, DO NOT MODIFY

			Dim alsWhere As New List(Of String)
			' The column list here must stay the same as in the other methods, because the same
			' typed data set and typed table are filled from it.
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			' Each parameter name is also used as a column name. For example, parameters @ID and
			' @TableName produce " WHERE [ID] = @ID AND [TableName] = @TableName". A name that is
			' not a real column fails when the query runs, and the error comes back wrapped by the
			' Catch below.
			For Each sp As SqlParameter In aspParams
				' The column name is taken from the parameter name with the '@' stripped, so a
				' name without the prefix could not bind to its placeholder. It is rejected here,
				' before any connection is opened. This exception is itself caught and wrapped by
				' the outer Catch.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' An empty parameter list leaves the query without a WHERE clause instead of producing
			' an empty " WHERE ".
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					' The command may run for at most 15 seconds before it times out.
					scCommand.CommandTimeout = 15
					' The caller's parameter objects themselves are attached. A SqlParameter can
					' belong to only one command's collection at a time, so callers should create
					' fresh parameter objects for each call.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						dsData = New clsDsRRTouch_LastSynchronized
						' The rows go into a table named "RRTouch_LastSynchronized" inside the
						' data set, so callers can look them up by that name.
						sdaAdapter.Fill(dsData, "RRTouch_LastSynchronized")
					End Using
				End Using

				' The connection is closed here before the Using block disposes it. An exception
				' skips this line, and the dispose at the end of Using closes the connection
				' instead.
				scConnection.Close()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' A thread abort is passed on unchanged so it is not turned into an
			' ApplicationException. The runtime would raise it again at the end of the handler in
			' any case.
			Throw
		Catch Ex As Exception
			' The original exception is kept as InnerException, and its message is appended to the
			' text.
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetRecord: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try

		Return dsData
	End Function

	''' <summary>
	''' Works like GetRecord, except that any parameter whose value is a String is compared with
	''' LIKE. Wildcards such as % or _ must already be in the caller's value.
	''' </summary>
	Friend Shared Function GetRecordLike( _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsRRTouch_LastSynchronized
		Dim dsData As clsDsRRTouch_LastSynchronized

		Try
			' ACCESSOR ONLY, DO NOT MODIFY

			Dim alsWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				' The choice depends on the runtime type of Value. For example, @TableName =
				' "Item%" together with @ID = 5 gives "[TableName] LIKE @TableName AND [ID] =
				' @ID". A Nothing or DBNull value is not a String and so falls to equality.
				If TypeOf sp.Value Is String Then
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If

			' This method owns its connection from open to close, just as GetRecord does.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						dsData = New clsDsRRTouch_LastSynchronized
						sdaAdapter.Fill(dsData, "RRTouch_LastSynchronized")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetRecord: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try

		Return dsData
	End Function


	''' <summary>
	''' Returns the first row of the unfiltered SELECT as a typed row, or Nothing when the table is
	''' empty. With no ORDER BY, the database decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized
		Dim drData As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized = Nothing

		Try
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"

			' The caller's connection is used as given. If it is closed, Fill opens it and closes
			' it again afterward. If it is already open, it is left open.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' The typed table makes Fill create rows of the typed row class, which is what
					' allows the cast below.
					Using dtTable As New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
						sdaAdapter.Fill(dtTable)
						' When no rows are found, drData keeps its initial Nothing, so callers
						' must check for Nothing before using the result.
						If dtTable.Rows.Count > 0 Then
							drData = CType(dtTable.Rows(0), clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized)
						End If
					End Using
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataRow: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return drData
	End Function

	''' <summary>
	''' Same as the unfiltered GetDataRow, but first narrows the rows by an equality match on every
	''' parameter. Only the first matching row is returned, and any other matches are dropped.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized
		Dim drData As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized = Nothing

		Try
			Dim alsWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				' The clause is built the same way as in GetRecord: "@TableName" becomes
				' "[TableName] = @TableName".
				alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drData = CType(dtTable.Rows(0), clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized)
						End If
					End Using
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataRow: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return drData
	End Function

	''' <summary>
	''' Returns the first row matching the parameters, where String values are matched with LIKE and
	''' all other values by equality. This returns Nothing when no row matches.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized
		Dim drData As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized = Nothing

		Try
			Dim alsWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				' Whether a parameter uses LIKE or = depends on the type of its value, as in
				' GetRecordLike.
				If TypeOf sp.Value Is String Then
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drData = CType(dtTable.Rows(0), clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized)
						End If
					End Using
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataRow: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return drData
	End Function

	''' <summary>
	''' Returns every row of the table in a new typed table, using the caller's connection.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
		Dim dtData As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized

		Try
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' A new table is created for every call, so each result is independent of the
					' ones returned before.
					dtData = New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataTable: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return dtData
	End Function

	''' <summary>
	''' Returns every row, ordered by strOrderBy. That string is inserted as-is after ORDER BY, for
	''' example "[LastUpdated] DESC". An empty string leaves a bare " ORDER BY ", which the server
	''' rejects, and that error is rethrown as an ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection _
	 ) As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
		Dim dtData As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized

		Try
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]" & _
			 " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataTable: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return dtData
	End Function

	''' <summary>
	''' Returns all rows matching every parameter by equality. With no parameters it returns all
	''' rows, the same as the overload that takes only a connection.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
		Dim dtData As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized

		Try
			Dim alsWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataTable: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return dtData
	End Function

	''' <summary>
	''' Combines the equality filter with the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
		Dim dtData As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized

		Try
			Dim alsWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If
			' ORDER BY is appended after the optional WHERE, because SQL requires it to come last.
			' For example, @ID with "[TableName]" gives "... WHERE [ID] = @ID ORDER BY
			' [TableName]".
			strSql &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataTable: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return dtData
	End Function

	''' <summary>
	''' Returns all matching rows, using LIKE for parameters with String values and equality for the
	''' rest.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
		Dim dtData As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized

		Try
			Dim alsWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				' A String value that contains no wildcard still goes through LIKE. It then
				' matches like equality, except that any _ or % characters inside it still act as
				' wildcards.
				If TypeOf sp.Value Is String Then
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataTable: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return dtData
	End Function

	''' <summary>
	''' Combines the LIKE or equality filter with the caller's ORDER BY text. The ORDER BY is
	''' appended after the WHERE clause, as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
		Dim dtData As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized

		Try
			Dim alsWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID]," & _
			 " [TableName]," & _
			 " [LastUpdated]," & _
			 " [DBTimeStamp]" & _
			 " FROM [RRTouch_LastSynchronized]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alsWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
			End If
			' strOrderBy is appended unchanged, so its column names must be written exactly as the
			' table's columns are named.
			strSql &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dtData = New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
			 "clsDbRRTouch_LastSynchronized.GetDataTable: " & _
			 "Error retrieving data from table ""RRTouch_LastSynchronized"": " & _
			 Ex.Message, Ex)
		End Try


		Return dtData
	End Function

#End Region

End Class
