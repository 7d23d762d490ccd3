Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVersionHistory
	' -----------------------------------------------------------------
	' Summary:	Retrieves a data row in a class object that you can
	'           treat as a data object, based upon search conditions
	'           passed as LIKE parameters.
	'			The LIKE operator only works when applied to string
	'			values.  You can use wildcards (such as % or _) in
	'           the string values.
	' Notes:	o Returns the first row that matches the condition.
	'           o Throws an exception if an error occurs.
	' -----------------------------------------------------------------
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrVersionHistory
		Dim drData As clsDrVersionHistory = Nothing		' Object to be returned by this function.

		Try
			' Build a list of parameters
			Dim aList As New List(Of String)

			' This column list matches OrderByColumns, so a column added here must also be added
			' there before it can be sorted on.
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
			' Each parameter name, less its '@', becomes the column name, and the same object
			' supplies the value. For example "@Version" yields "[Version] LIKE @Version". All
			' conditions are joined with AND.
			For Each sqlParam As SqlParameter In aspParams
				' Use all parameters.  Parameter name must be same as field name.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					' The name is checked before any connection is opened, so a missing '@' fails
					' without a database call. This ApplicationException is caught and wrapped
					' again by the general handler below.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' String values become LIKE tests, so % and _ in them act as wildcards; any other
				' value type, such as an Integer, becomes an equality test.
				If TypeOf sqlParam.Value Is String Then
					' Use "LIKE" for wildcards
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					' No wildcards or not a string value
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' Add the WHERE condition containing the parameters
			If aList.Count > 0 Then
				' With no parameters no WHERE clause is added and every row in the table is read.
				strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					' A query still running after 15 seconds fails. Its SqlException is then
					' wrapped by the general handler below.
					sqlComm.CommandTimeout = 15
					' The caller's SqlParameter objects are added to this command itself. A
					' SqlParameter can belong to only one parameter collection at a time.
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						Using dt As New clsDtVersionHistory
							sqlDA.Fill(dt)
							If (dt.Rows.Count > 0) Then
								' The cast relies on clsDtVersionHistory creating its rows as
								' clsDrVersionHistory. With no ORDER BY, which matching row comes
								' first is up to the server.
								drData = DirectCast(dt.Rows(0), clsDrVersionHistory)
							End If
						End Using
					End Using
				End Using
				' If an exception skips this line, the Using block still closes the connection.
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			' Rethrown before the general handler so an abort keeps its own type instead of being
			' wrapped as an ApplicationException.
			Throw

		Catch ex As Exception
			' The original exception is kept as the inner exception, and its message is repeated
			' in the new one.
			Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		' Nothing is returned when no row matches, so callers must test for it.
		Return (drData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a data row as a data object, based upon a
	'           specified primary key value.
	' Notes:	o Throws an exception if an error occurs.
	' -----------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrVersionHistory
		Dim drData As clsDrVersionHistory = Nothing		' Object to be returned by this function.

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [" & _
							"ID] = @ID"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						Using dt As New clsDtVersionHistory
							sqlDA.Fill(dt)
							If (dt.Rows.Count > 0) Then
								drData = DirectCast(dt.Rows(0), clsDrVersionHistory)
							End If
						End Using
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		' Nothing is returned when no row has this ID.
		Return (drData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a whole table as a DataTable object.
	' Notes:	o Throws an exception if an error occurs.
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTable() As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						' The connection is already open, so Fill leaves it open for the Using
						' block to close.
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a whole table as a DataTable object.
	'			The data rows are sorted by the strOrderBy field.
	' Notes:	o Throws an exception if an error occurs.
	'           o Use this overloaded version if you have data
	'             conditions you need to sort (ORDER BY).
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			' CheckOrderBy throws on an invalid, empty or Nothing clause before any connection is
			' opened.
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] ORDER BY " & CheckOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a DataTable object for this table based
	'			upon search conditions passed as parameters.
	' Notes:	o Throws an exception if an error occurs.
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			' Build a list of parameters
			Dim aList As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
			For Each sqlParam As SqlParameter In aspParams
				' Use all parameters.  Parameter name must be same as field name.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' Every condition here is an equality test, so % or _ in a string value matches
				' only itself, unlike in the Like functions.
				aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			' Add the WHERE condition containing the parameters
			If aList.Count > 0 Then
				strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a DataTable object for this table based
	'           upon search conditions supplied as parameters.
	'			The data rows are sorted by the strOrderBy field.
	' Notes:	o Throws an exception if an error occurs.
	'           o Use this overloaded version if you have data
	'             conditions you need to sort (ORDER BY).
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
					ByVal strOrderBy As String, _
					ByVal ParamArray aspParams() As SqlParameter) As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			' Build a list of parameters
			Dim aList As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
			For Each sqlParam As SqlParameter In aspParams
				' Use all parameters.  Parameter name must be same as field name.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' Equality only, as in GetDataTable; the sort clause is appended after the WHERE
				' clause.
				aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			' Add the WHERE condition containing the parameters
			If aList.Count > 0 Then
				strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			' The checked clause is joined into the SQL text as it stands, so only names in
			' OrderByColumns and ASC or DESC can reach it. The check runs before the connection is
			' opened.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a DataTable object for this table based
	'			upon search conditions passed as LIKE parameters.
	'			The LIKE operator only works when applied to string
	'			values.  You can use wildcards (such as % or _) in
	'           the string values.
	' Notes:	o Throws an exception if an error occurs.
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			' Build a list of parameters
			Dim aList As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
			For Each sqlParam As SqlParameter In aspParams
				' Use all parameters.  Parameter name must be same as field name.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' Same rule as GetDataRowLike: string values are matched with LIKE, all others
				' with equals.
				If TypeOf sqlParam.Value Is String Then
					' Use "LIKE" for wildcards
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					' No wildcards or not a string value
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' Add the WHERE condition containing the parameters
			If aList.Count > 0 Then
				strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a DataTable object for this table based
	'           upon search conditions supplied as LIKE parameters.
	'			The data rows are sorted by the strOrderBy field.
	'			The LIKE operator only works when applied to string
	'			values.  You can use wildcards (such as % or _) in
	'           the string values.
	' Notes:	o Throws an exception if an error occurs.
	'           o Use this overloaded version if you have data
	'             conditions you need to sort (ORDER BY).
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTableLikeSort( _
					ByVal strOrderBy As String, _
					ByVal ParamArray aspParams() As SqlParameter) As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			' Build a list of parameters
			Dim aList As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
			For Each sqlParam As SqlParameter In aspParams
				' Use all parameters.  Parameter name must be same as field name.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				If TypeOf sqlParam.Value Is String Then
					' Use "LIKE" for wildcards
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					' No wildcards or not a string value
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' Add the WHERE condition containing the parameters
			If aList.Count > 0 Then
				strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddRange(aspParams)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a DataTable object for this table based
	'			upon search conditions passed in the intID parameter.
	' Notes:	o Throws an exception if an error occurs.
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [" & _
							"ID] = @ID"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						' An ID with no row gives an empty table, not Nothing.
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a DataTable object for this table based
	'			upon search conditions passed in the intID parameter.
	'			The data rows are sorted by the strOrderBy field.
	' Notes:	o Throws an exception if an error occurs.
	'           o Use this overloaded version if you have data
	'             conditions you need to sort (ORDER BY).
	' -----------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
					ByVal strOrderBy As String, _
					ByVal intID As Integer) As clsDtVersionHistory
		Dim dtData As clsDtVersionHistory		' Object to be returned by this function.

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [" & _
							"ID] = @ID" & " ORDER BY " & CheckOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					sqlComm.Parameters.AddWithValue("@ID", intID)
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dtData = New clsDtVersionHistory
						sqlDA.Fill(dtData)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dtData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a whole table as a DataSet object.
	' Notes:	o Throws an exception if an error occurs.
	' -----------------------------------------------------------------
	Friend Shared Function GetDataSet() As clsDsVersionHistory
		Dim dsData As clsDsVersionHistory		' Object to be returned by this function.

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dsData = New clsDsVersionHistory
						' Rows go to the table named "VersionHistory" in the dataset. If
						' clsDsVersionHistory has no table by that name, Fill adds a new one.
						sqlDA.Fill(dsData, "VersionHistory")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dsData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Retrieves a whole table as a DataSet object.
	'			The data rows are sorted by the strOrderBy field.
	' Notes:	o Throws an exception if an error occurs.
	'           o Use this overloaded version if you have data
	'             conditions you need to sort (ORDER BY).
	' -----------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsVersionHistory
		Dim dsData As clsDsVersionHistory		' Object to be returned by this function.

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] ORDER BY " & CheckOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlComm As New SqlCommand(strSQL, sqlConn)
					sqlComm.CommandTimeout = 15
					Using sqlDA As New SqlDataAdapter(sqlComm)
						dsData = New clsDsVersionHistory
						sqlDA.Fill(dsData, "VersionHistory")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex_ta As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try

		Return (dsData)

	End Function

	' -----------------------------------------------------------------
	' Summary:	Checks that a sort clause only names columns of this
	'			table, each optionally followed by ASC or DESC.
	' Notes:	o Throws an exception if the clause is not valid.
	' -----------------------------------------------------------------
	Private Shared ReadOnly OrderByColumns() As String = {"ID", "Version", "Description", "Date", "DBTimeStamp", "StoreID"}

	''' <summary>
	''' Every comma-separated item must name one column from OrderByColumns, with or without square
	''' brackets, optionally followed by ASC or DESC, compared without regard to case. For example
	''' "Date DESC, [ID]" passes, while "Date DESC NULLS", "Date,,ID" and an empty or Nothing clause
	''' all throw.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		For Each strItem As String In If(strOrderBy, "").Split(","c)
			' Words are split on spaces only, so a tab between a column and its direction leaves
			' one word that matches no column, and the clause throws.
			Dim astrWords() As String = strItem.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			If astrWords.Length = 0 OrElse astrWords.Length > 2 _
					OrElse Not OrderByColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) _
					OrElse (astrWords.Length = 2 AndAlso Not New String() {"ASC", "DESC"}.Contains(astrWords(1).ToUpperInvariant())) Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The clause is returned exactly as the caller wrote it, brackets and spacing included;
		' only the check itself ignores case.
		Return strOrderBy
	End Function

End Class
