' Reads rows of the Taskpad table, always the same five columns, and returns them either as a new
' typed dataset (clsDsTaskpad) or as one typed row (clsDrTaskpad). Overloads that take
' SqlParameter arrays turn each parameter into a WHERE condition on the column of the same name
' and join the conditions with AND. The Like variants compare string values with LIKE, and the
' Sort variants append the caller's ORDER BY text. Dataset methods open and dispose their own
' connection from Settings.RmsConnectionString, while GetDataRow runs on a connection the caller
' owns. Each method rethrows a thread abort unchanged and wraps every other failure in an
' ApplicationException that keeps the original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbTaskpad


	''' <summary>
	''' Returns every Taskpad row ordered by strOrderBy, which is appended to the SQL verbatim; for
	''' example "[TaskpadName] DESC" yields "... FROM [Taskpad] ORDER BY [TaskpadName] DESC", and an
	''' empty string leaves a bare ORDER BY that the server rejects, which surfaces as the wrapped
	''' ApplicationException.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataSet"

		Try

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad] " & _
				"ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					' CommandTimeout is in seconds; a query running longer than 15 raises a
					' SqlException, which the Catch below wraps.
					cm.CommandTimeout = 15

					Using da As New SqlDataAdapter(cm)
						GetDataSetSort = New clsDsTaskpad()
						' Fill loads the result into the dataset's table named Taskpad; if it
						' throws, the Catch rethrows and no dataset reaches the caller.
						da.Fill(GetDataSetSort, "Taskpad")
					End Using 'da
				End Using 'cm

				' The enclosing Using also closes the connection when an exception skips this
				' line.
				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			' ThreadAbortException is rethrown as it is rather than wrapped; this Catch must stay
			' ahead of the general one, because VB tries Catch clauses in order and Exception
			' would match it first.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException and its message is appended, so
			' callers see both this method's context and the database error.
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataSet

	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataSet"

		Try
			Dim lstParamList As New List(Of String)

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad]"

			'Build up where clause
			For Each spParm As SqlParameter In aspParams
				' Names are checked before any connection is opened; the exception thrown here is
				' caught by the general Catch below and reaches the caller wrapped, with this text
				' after the standard prefix.
				If Not spParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
				End If
				' Trim strips @ from both ends, so "@ID" becomes the column [ID]; parameter names
				' must therefore match Taskpad column names, or the server reports an invalid
				' column.
				lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] = " & spParm.ParameterName)
			Next

			If lstParamList.Count > 0 Then
				' Join puts " AND " only between conditions, so a single parameter gives one
				' condition with no connector.
				strSql &= " WHERE " & Join(lstParamList.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					' The same SqlParameter objects named in the WHERE text are attached here, so
					' their values travel as parameters rather than as SQL text; a parameter
					' already held by another command's collection makes AddRange throw.
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						GetDataSet = New clsDsTaskpad()
						da.Fill(GetDataSet, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataSet

	''' <summary>
	''' Combines the equality WHERE clause, built as in GetDataSet, with the verbatim ORDER BY text;
	''' an empty parameter list gives all rows in that order.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataSet"

		Try
			Dim lstParamList As New List(Of String)

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad]"

			'Build up where clause
			For Each spParm As SqlParameter In aspParams
				If Not spParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
				End If
				lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] = " & spParm.ParameterName)
			Next

			If lstParamList.Count > 0 Then
				strSql &= " WHERE " & Join(lstParamList.ToArray(), " AND ")
			End If

			' Appended after the WHERE clause, as SQL requires; with @HQID = 5 and "[TaskpadName]"
			' the tail reads "WHERE [HQID] = @HQID ORDER BY [TaskpadName]".
			strSql &= " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						GetDataSetSort = New clsDsTaskpad()
						da.Fill(GetDataSetSort, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataSet

	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataSet"

		Try
			Dim lstParamList As New List(Of String)

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad]"

			'Build up where clause
			For Each spParm As SqlParameter In aspParams
				If Not spParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
				End If
				' The choice rests on the runtime type of Value: a Nothing or DBNull value is not
				' a String and gets "=", while a string held in an Object still gets LIKE.
				If TypeOf (spParm.Value) Is String Then
					lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] LIKE " & spParm.ParameterName)
				Else
					lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] = " & spParm.ParameterName)
				End If
			Next

			If lstParamList.Count > 0 Then
				strSql &= " WHERE " & Join(lstParamList.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						GetDataSetLike = New clsDsTaskpad()
						da.Fill(GetDataSetLike, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataSet

	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataSet"

		Try
			Dim lstParamList As New List(Of String)

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad]"

			'Build up where clause
			For Each spParm As SqlParameter In aspParams
				If Not spParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
				End If
				If TypeOf (spParm.Value) Is String Then
					lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] LIKE " & spParm.ParameterName)
				Else
					lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] = " & spParm.ParameterName)
				End If
			Next

			If lstParamList.Count > 0 Then
				strSql &= " WHERE " & Join(lstParamList.ToArray(), " AND ")
			End If

			strSql &= " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						GetDataSetLikeSort = New clsDsTaskpad()
						da.Fill(GetDataSetLikeSort, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataSet


	''' <summary>
	''' Fetches by ID alone; the dataset holds the matching rows, or an empty Taskpad table when no
	''' row has that ID.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataSet"

		Try

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad] WHERE [ID] = @ID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
					' an int.
					cm.Parameters.AddWithValue("@ID", intID)

					Using da As New SqlDataAdapter(cm)
						GetDataSet = New clsDsTaskpad()
						da.Fill(GetDataSet, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataSet

	''' <summary>
	''' Uses the same ID filter as GetDataSet(Int32) with the ORDER BY text appended after it.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataSet"

		Try

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.AddWithValue("@ID", intID)

					Using da As New SqlDataAdapter(cm)
						GetDataSetSort = New clsDsTaskpad()
						da.Fill(GetDataSetSort, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataSet

	''' <summary>
	''' Runs the same query as GetDataSet(Int32) and returns the same kind of dataset; the two
	''' differ only in the name placed in the error message.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetRecord"

		Try
			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad] WHERE [ID] = @ID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.AddWithValue("@ID", intID)

					Using da As New SqlDataAdapter(cm)
						GetRecord = New clsDsTaskpad()
						da.Fill(GetRecord, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetRecord: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetRecord

	''' <summary>
	''' Builds the WHERE clause the same way as GetDataSet(ParamArray); the result is a dataset, so
	''' every matching row is returned, not just one.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetRecord"

		Try
			Dim lstParamList As New List(Of String)

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad]"

			'Build up where clause
			For Each spParm As SqlParameter In aspParams
				If Not spParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
				End If
				lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] = " & spParm.ParameterName)
			Next

			If lstParamList.Count > 0 Then
				strSql &= " WHERE " & Join(lstParamList.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						GetRecord = New clsDsTaskpad()
						da.Fill(GetRecord, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetRecord: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetRecord

	''' <summary>
	''' The LIKE variant of GetRecord, matching string values the way GetDataSetLike does.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetRecord"

		Try
			Dim lstParamList As New List(Of String)

			Dim strSql As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], " & _
				"[DBTimeStamp] FROM [Taskpad]"

			'Build up where clause
			For Each spParm As SqlParameter In aspParams
				If Not spParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
				End If
				If TypeOf (spParm.Value) Is String Then
					lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] LIKE " & spParm.ParameterName)
				Else
					lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] = " & spParm.ParameterName)
				End If
			Next

			If lstParamList.Count > 0 Then
				strSql &= " WHERE " & Join(lstParamList.ToArray(), " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						GetRecordLike = New clsDsTaskpad()
						da.Fill(GetRecordLike, "Taskpad")
					End Using 'da
				End Using 'cm

				cn.Close()
			End Using 'cn

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetRecord: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetRecord


	'Returns typed datarow filled from database
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataRow"

		' Nothing stays the result whenever the query yields no rows, so callers must test for it;
		' with no WHERE or ORDER BY, the row returned is the first one the server sends back.
		GetDataRow = Nothing

		Try

			Dim strSql As String

			strSql = _
				"SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			' The command runs on the caller's connection; SqlDataAdapter.Fill opens it if closed
			' and closes it again afterwards, and leaves an already open connection open, so its
			' lifetime stays with the caller.
			Using cm As New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15

				Using da As New SqlDataAdapter(cm)
					Using dt As New clsDtTaskpad
						da.Fill(dt)

						If dt.Rows.Count > 0 Then
							' The cast relies on clsDtTaskpad producing clsDrTaskpad rows; only
							' row 0 is kept, even when more rows came back.
							GetDataRow = CType(dt.Rows(0), clsDrTaskpad)
						End If
					End Using 'dt
				End Using 'da
			End Using 'cm

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataRow: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataRow

	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrTaskpad

		Const THIS_PROC As String = "clsDbTaskpad.GetDataRow"

		GetDataRow = Nothing

		Try

			Dim strSql As String
			Dim lstParamList As New List(Of String)

			strSql = _
				"SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			'Build up where clause
			For Each spParm As SqlParameter In aspParams
				If Not spParm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & spParm.ParameterName)
				End If
				lstParamList.Add("[" & spParm.ParameterName.Trim("@"c) & "] = " & spParm.ParameterName)
			Next

			If lstParamList.Count > 0 Then
				strSql &= " WHERE " & Join(lstParamList.ToArray(), " AND ")
			End If

			Using cm As New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15

				' The parameters go onto this command only; the caller's connection is used but
				' not closed or disposed here.
				cm.Parameters.AddRange(aspParams)

				Using da As New SqlDataAdapter(cm)
					Using dt As New clsDtTaskpad
						da.Fill(dt)

						If dt.Rows.Count > 0 Then
							' When several rows match, only the first is returned, and the
							' remaining rows are dropped along with the table.
							GetDataRow = CType(dt.Rows(0), clsDrTaskpad)
						End If
					End Using 'dt
				End Using 'da
			End Using 'cm

		Catch exThreadAbort As threading.threadabortexception
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataRow: Error retrieving data " & _
				"from table ""Taskpad"": " & ex.Message, ex)
		End Try

	End Function 'GetDataRow

End Class 'clsDbTaskpad
