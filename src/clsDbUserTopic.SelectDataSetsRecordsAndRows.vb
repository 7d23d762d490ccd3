Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbUserTopic

#Region " Data Access Methods "

	''' <summary>
	''' Returns UserTopic rows whose columns equal every given parameter, with one parameter per
	''' column.
	''' </summary>
	Friend Shared Overloads Function GetDataSet(ByVal ParamArray aspParams As SqlParameter()) As clsDsUserTopic
		Try
			' Create a list of strings to hold any WHERE criteria
			Dim lstrCriteria As New List(Of String)

			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Add any parameters to the WHERE Clause
			For Each spParam As SqlParameter In aspParams
				' The name must start with '@' because it is used both as the placeholder and,
				' with '@' removed, as the column. Without the '@', "[Title] = Title" would
				' compare the column with itself and quietly drop the filter.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If
				' The column name comes from the parameter name, so it must match a UserTopic
				' column. For example, "@ContextID" gives "[ContextID] = @ContextID". Trim also
				' strips trailing '@' characters.
				lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' With no parameters, no WHERE clause is added and every UserTopic row is returned.
			If lstrCriteria.Count > 0 Then
				' All criteria must hold together. There is no way to OR two filters here.
				strSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
			End If

			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					' The query is cancelled after 15 seconds, and the resulting SqlException is
					' wrapped below.
					scmMain.CommandTimeout = 15
					' These are the caller's own SqlParameter objects, not copies. A SqlParameter
					' can belong to only one parameter collection, so pass new objects to each
					' call.
					scmMain.Parameters.AddRange(aspParams)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						' If nothing matches, the result is an empty typed dataset, never Nothing.
						GetDataSet = New clsDsUserTopic
						' Filling into "UserTopic" puts the rows into that typed table in the
						' dataset rather than a new generic one.
						sdaMain.Fill(GetDataSet, "UserTopic")
					End Using
				End Using
				' The Using block also closes the connection when an exception is thrown. This
				' call only covers the normal path.
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			' Every failure reaches the caller as an ApplicationException with the table name,
			' including the '@' check and a timeout. The original exception is kept as
			' InnerException.
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataSet: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' Same exact-match filter as GetDataSet, with the rows sorted by strOrderBy.
	''' </summary>
	Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsUserTopic
		Try
			' Create a list of strings to hold any WHERE criteria
			Dim lstrCriteria As New List(Of String)

			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Add any parameters to the WHERE Clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If
				lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstrCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
			End If

			' strOrderBy is appended to the SQL as it stands, so it must be valid ORDER BY text
			' such as "[Title] DESC". An empty string leaves a bare ORDER BY, which fails and is
			' rethrown as ApplicationException.
			strSQL &= " ORDER BY " & strOrderBy

			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					scmMain.Parameters.AddRange(aspParams)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetDataSetSort = New clsDsUserTopic
						sdaMain.Fill(GetDataSetSort, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataSet: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' Like GetDataSet, but string parameters are pattern-matched with LIKE and all others use
	''' equality.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsUserTopic
		Try
			' Create a list of strings to hold any WHERE criteria
			Dim lstrCriteria As New List(Of String)

			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Add any parameters to the WHERE Clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If
				' String values are matched with LIKE, so the caller adds any wildcards, as in
				' "%setup%". A string without wildcards matches like equality. Any other value
				' type, including Nothing or DBNull, falls back to "=".
				If TypeOf spParam.Value Is String Then
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstrCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
			End If
			
			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					scmMain.Parameters.AddRange(aspParams)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetDataSetLike = New clsDsUserTopic
						sdaMain.Fill(GetDataSetLike, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataSet: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' LIKE filtering as in GetDataSetLike, with the rows sorted by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsUserTopic
		Try
			' Create a list of strings to hold any WHERE criteria
			Dim lstrCriteria As New List(Of String)

			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Add any parameters to the WHERE Clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstrCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
			End If

			strSQL &= " ORDER BY " & strOrderBy

			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					scmMain.Parameters.AddRange(aspParams)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetDataSetLikeSort = New clsDsUserTopic
						sdaMain.Fill(GetDataSetLikeSort, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataSet: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' Calling GetDataSet with an Integer picks this overload, not the ParamArray one. The result
	''' holds at most the rows with that ID, and none if the ID is absent.
	''' </summary>
	Friend Shared Overloads Function GetDataSet(ByVal intID As Integer) As clsDsUserTopic
		Try
			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic] " & _
				"WHERE [ID] = @ID"

			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					' AddWithValue takes the SQL type from the Integer argument.
					scmMain.Parameters.AddWithValue("@ID", intID)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetDataSet = New clsDsUserTopic
						sdaMain.Fill(GetDataSet, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataSet: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' strOrderBy goes into the SQL unchanged, so the same rules as the other sort methods apply.
	''' </summary>
	Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsUserTopic
		Try
			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic] " & _
				"WHERE [ID] = @ID" & _
				" ORDER BY " & strOrderBy

			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					scmMain.Parameters.AddWithValue("@ID", intID)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetDataSetSort = New clsDsUserTopic
						sdaMain.Fill(GetDataSetSort, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataSet: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' Despite the name, this returns the whole dataset, not a single row. An unknown ID gives an
	''' empty table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsUserTopic
		Try
			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic] " & _
				"WHERE [ID] = @ID"

			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					scmMain.Parameters.AddWithValue("@ID", intID)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetRecord = New clsDsUserTopic
						sdaMain.Fill(GetRecord, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetRecord: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' Builds the same exact-match query as GetDataSet. If several rows match, all of them are
	''' returned.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As clsDsUserTopic
		Try
			' Create a list of strings to hold any WHERE criteria
			Dim lstrCriteria As New List(Of String)

			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Add any parameters to the WHERE Clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If
				lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstrCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
			End If

			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					scmMain.Parameters.AddRange(aspParams)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetRecord = New clsDsUserTopic
						sdaMain.Fill(GetRecord, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetRecord: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' Uses the same LIKE rules as GetDataSetLike, so a wildcard pattern can return many rows.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsUserTopic
		Try
			' Create a list of strings to hold any WHERE criteria
			Dim lstrCriteria As New List(Of String)

			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Add any parameters to the WHERE Clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstrCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
			End If
			
			' Create a new SqlConnection to the RMS database
			Using scnMain As New SqlConnection(Settings.RmsConnectionString)
				scnMain.Open()

				' Create a new SqlCommand object
				Using scmMain As New SqlCommand(strSQL, scnMain)
					scmMain.CommandTimeout = 15
					scmMain.Parameters.AddRange(aspParams)
					' Create a new SqlDataAdapter and use it to fill 
					' a clsDsUserTopic object with "UserTopic" records
					Using sdaMain As New SqlDataAdapter(scmMain)
						GetRecordLike = New clsDsUserTopic
						sdaMain.Fill(GetRecordLike, "UserTopic")
					End Using
				End Using
				scnMain.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetRecord: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' The caller owns scConnection, which is not opened, closed or disposed here. The adapter
	''' opens a closed connection just for the Fill and then closes it again.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrUserTopic
		' Returns Nothing when the table is empty.
		GetDataRow = Nothing
		Try
			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Create a new SqlCommand object from the passed in connection
			Using scmMain As New SqlCommand(strSQL, scConnection)
				scmMain.CommandTimeout = 15
				' Create a new SqlDataAdapter and use it to fill 
				' a clsDtUserTopic using the first "UserTopic" in the table
				Using sdaMain As New SqlDataAdapter(scmMain)
					' The typed table supplies the row type, so the cast below to clsDrUserTopic
					' holds.
					Using dtTable As New clsDtUserTopic
						sdaMain.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' The query has no ORDER BY, so which row comes first is not fixed.
							GetDataRow = DirectCast(dtTable.Rows(0), clsDrUserTopic)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataRow: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function
	''' <summary>
	''' Same filter rules as GetDataSet, but only the first matching row is returned, and any others
	''' are dropped. The connection rules of the overload above apply here too.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrUserTopic
		GetDataRow = Nothing
		Try
			' Create a list of strings to hold any WHERE criteria
			Dim lstrCriteria As New List(Of String)

			' Setup the SQL SELECT statement used to populate the DataSet
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ContextID], " & _
					"[Title], " & _
					"[Text], " & _
					"[DBTimeStamp] " & _
				"FROM [UserTopic]"

			' Add any parameters to the WHERE Clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If
				lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstrCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
			End If

			' Create a new SqlCommand object from the passed in connection
			Using scmMain As New SqlCommand(strSQL, scConnection)
				scmMain.CommandTimeout = 15
				scmMain.Parameters.AddRange(aspParams)
				' Create a new SqlDataAdapter and use it to fill 
				' a clsDtUserTopic using the first returned "UserTopic"
				Using sdaMain As New SqlDataAdapter(scmMain)
					Using dtTable As New clsDtUserTopic
						sdaMain.Fill(dtTable)
						' No match leaves the result as Nothing.
						If dtTable.Rows.Count > 0 Then
							GetDataRow = DirectCast(dtTable.Rows(0), clsDrUserTopic)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow any ThreadAbortExceptions to be thrown through to the caller
			Throw
		Catch exAny As Exception
			Throw New ApplicationException( _
				"clsDbUserTopic.GetDataRow: Error retrieving data from table """ & _
				"UserTopic" & """: " & exAny.Message, exAny)
		End Try

	End Function

#End Region 'Data Access Methods

End Class
