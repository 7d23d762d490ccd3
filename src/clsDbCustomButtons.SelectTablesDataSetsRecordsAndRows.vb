' Reads rows of the CustomButtons table into typed ADO.NET containers: a sorted typed table, typed
' data sets filtered by ID or by caller-supplied SqlParameter objects (exact or LIKE matches) with
' or without an ORDER BY, and a single typed row read inside a transaction. Every method follows
' the same path: build a SELECT of the same eleven columns, wrap it in a SqlCommand with a
' 15-second timeout on the caller's connection, and let a SqlDataAdapter fill a newly created
' container that is returned to the caller. No state is kept between calls, and the connection
' belongs to the caller. Failures other than thread aborts reach the caller wrapped in an
' ApplicationException whose message names a method and the table and whose inner exception keeps
' the original error.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Windows.Forms

Partial Friend NotInheritable Class clsDbCustomButtons
#Region " Data Selection Routines"

	''' <summary>
	''' Returns the typed table holding the rows whose ID equals intID, ordered by strOrderBy. The
	''' order text is appended verbatim after ORDER BY, so it must be valid SQL such as "[Number]
	''' DESC". An empty or Nothing value leaves a bare ORDER BY, which the server rejects; that
	''' error then surfaces as the wrapped ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtCustomButtons
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID ORDER BY " & strOrderBy
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					' CommandTimeout is in seconds. A query running longer than 15 seconds fails
					' with a SqlException, which the catch below wraps.
					.CommandTimeout = 15
					' The ID travels as a parameter, not as text in the statement. AddWithValue
					' infers an int parameter from the Integer argument.
					.Parameters.AddWithValue("@ID", intID)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataTableSort = New clsDtCustomButtons
					' Fill opens the connection if it is closed and closes it again afterwards. A
					' connection that was already open is left open for the caller.
					sdaDA.Fill(GetDataTableSort)
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged, so they are not wrapped in the
			' ApplicationException below.
			Throw
		Catch eExcept As Exception
			' The original exception is kept as InnerException, so the SQL error detail survives
			' the wrap.
			Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Loads every row of CustomButtons, unfiltered and in whatever order the server returns them.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsCustomButtons
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSet = New clsDsCustomButtons
					' The table name argument maps the result onto the data set's CustomButtons
					' table rather than onto a new table with a default name.
					sdaDA.Fill(GetDataSet, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Works like the unfiltered GetDataSet, with strOrderBy appended verbatim after ORDER BY under
	''' the same rules as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsCustomButtons
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] ORDER BY " & strOrderBy
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSetSort = New clsDsCustomButtons
					sdaDA.Fill(GetDataSetSort, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			lstWhere = New List(Of String)
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			For Each spParam In aspParams
				' The '@' check runs inside the Try, so this ApplicationException is caught below
				' and wrapped again. Callers see it as the inner exception.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@Caption" becomes the column
				' [Caption]. The remaining name must match a column of CustomButtons, or the
				' server rejects the query.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Skipping an empty list keeps "WHERE" out of the statement when no parameters were
			' passed.
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					' The caller's SqlParameter objects themselves join this command's collection.
					' ADO.NET refuses a parameter that already belongs to another command's
					' collection, so each call needs fresh parameter objects.
					.Parameters.AddRange(aspParams)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSet = New clsDsCustomButtons
					sdaDA.Fill(GetDataSet, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Combines the parameter-built WHERE clause of GetDataSet with the verbatim ORDER BY of the
	''' sort variants. The ORDER BY is appended after the WHERE whether or not any filter was
	''' produced, so with no parameters this sorts the whole table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			lstWhere = New List(Of String)
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSQL &= " ORDER BY " & strOrderBy
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSetSort = New clsDsCustomButtons
					sdaDA.Fill(GetDataSetSort, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			lstWhere = New List(Of String)
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The test is on the runtime type of Value, not on the parameter's declared
				' SqlDbType, so a String value chooses LIKE whatever type the parameter was
				' declared with.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSetLike = New clsDsCustomButtons
					sdaDA.Fill(GetDataSetLike, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Filters with the String/LIKE rule of GetDataSetLike, then sorts by strOrderBy appended
	''' verbatim after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			lstWhere = New List(Of String)
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Uses the same String/LIKE choice as GetDataSetLike. For example, @Description =
				' "%copy%" matches any description containing "copy".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSQL &= " ORDER BY " & strOrderBy
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSetLikeSort = New clsDsCustomButtons
					sdaDA.Fill(GetDataSetLikeSort, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Fills a data set with only the rows whose ID equals intID. An unknown ID yields a data set
	''' with an empty CustomButtons table rather than an error.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsCustomButtons
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID"
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSet = New clsDsCustomButtons
					sdaDA.Fill(GetDataSet, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Applies the same ID filter as the preceding overload, with strOrderBy appended verbatim
	''' after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsCustomButtons
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID ORDER BY " & strOrderBy
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetDataSetSort = New clsDsCustomButtons
					sdaDA.Fill(GetDataSetSort, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Runs the same ID query as GetDataSet(scConnection, intID) and also returns a whole data set.
	''' Callers read the row from its CustomButtons table, which holds no rows when the ID is not
	''' found.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsCustomButtons
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID"
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetRecord = New clsDsCustomButtons
					sdaDA.Fill(GetRecord, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetRecord: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Uses the same parameter-to-column WHERE building as the parameter form of GetDataSet.
	''' Nothing limits the result to one row, so every matching row is loaded.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			lstWhere = New List(Of String)
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetRecord = New clsDsCustomButtons
					sdaDA.Fill(GetRecord, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetRecord: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Applies the String/LIKE rule of GetDataSetLike and returns all matching rows in a data set.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomButtons
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter

		Try
			lstWhere = New List(Of String)
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			scmdSQL = New SqlCommand(strSQL, scConnection)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					GetRecordLike = New clsDsCustomButtons
					sdaDA.Fill(GetRecordLike, "CustomButtons")
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbCustomButtons.GetRecord: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

	''' <summary>
	''' Returns the first row of the unfiltered query as a typed row, or Nothing when the table is
	''' empty. No ORDER BY is given, so which row comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrCustomButtons
		Dim strSQL As String
		Dim scmdSQL As SqlCommand
		Dim sdaDA As SqlDataAdapter
		Dim dtData As clsDtCustomButtons

		' Makes the empty-result case explicit: Nothing is returned unless a row is found below.
		GetDataRow = Nothing

		Try
			strSQL = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
			' The command carries stTransaction because SqlClient refuses to run a command on a
			' connection with a pending local transaction unless the command is given that
			' transaction.
			scmdSQL = New SqlCommand(strSQL, scConnection, stTransaction)
			Using scmdSQL
				With scmdSQL
					.CommandTimeout = 15
					sdaDA = New SqlDataAdapter(scmdSQL)
				End With

				Using sdaDA
					dtData = New clsDtCustomButtons
					Using dtData
						sdaDA.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							' Only the first row is returned; any further rows that were read are
							' ignored.
							GetDataRow = DirectCast(dtData.Rows(0), clsDrCustomButtons)
						End If
					End Using
				End Using
			End Using
		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			' Errors in the transaction-bound read reach the caller wrapped like the others, with
			' the original error as InnerException.
			Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & eExcept.Message, eExcept)
		Finally

		End Try

	End Function

#End Region

End Class
