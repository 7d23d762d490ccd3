' Reads rows of the CustomCaption table, either into the typed dataset clsDsCustomCaption or as
' one typed row clsDrCustomCaption, and every method selects the same five columns. Filters come
' from a single integer ID or from caller-supplied SqlParameters. Each parameter's name, minus its
' leading '@', becomes a column in a WHERE clause joined with AND. The Like variants compare
' string-valued parameters with LIKE instead of =. Dataset methods open and dispose their own
' connection from Settings.RmsConnectionString, while GetDataRow methods run on a connection the
' caller owns. Every method rethrows thread aborts as they are and wraps other failures in an
' ApplicationException that keeps the original as inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomCaption

	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsCustomCaption

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			For Each spParam As SqlParameter In aspParams
				' The '@' check runs before any SQL is built, because the same name is used both
				' as the placeholder and, once trimmed, as the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				' Trim("@"c) strips '@' from both ends, so "@Caption" becomes the column
				' [Caption]. A name that is not a column of CustomCaption makes the server reject
				' the query, and that error surfaces through the wrapping catch below.
				alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] = " + spParam.ParameterName)
			Next

			If alParams.Count > 0 Then
				strSQL += " WHERE " + Join(alParams.ToArray, " AND ")
			End If

			' strOrderBy is appended verbatim, so it must be a complete ORDER BY list such as
			' "[Caption] DESC". An empty string leaves a dangling ORDER BY that the server
			' rejects.
			strSQL += " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' The 15-second timeout applies to the query itself, not to opening the
					' connection.
					cmd.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached to this command. A
					' SqlParameter can belong to only one parameter collection, so callers should
					' pass fresh objects on each call.
					cmd.Parameters.AddRange(aspParams)
					Using dad As New SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsCustomCaption()
						' Fill adds the rows to the dataset's table named "CustomCaption". The
						' function-name variable is assigned only here, so the function never
						' returns without either a filled dataset or an exception.
						dad.Fill(GetDataSetSort, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			' The message names the table and appends the original message, and the original
			' exception is kept as InnerException.
			Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Same filter building as the equality version, but without sorting. String values are
	''' compared with LIKE, so any wildcards must already be in the value.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsCustomCaption

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				' The branch depends on the runtime type of Value. A string such as "Tot%" yields
				' "[Caption] LIKE @Caption" and matches captions starting with "Tot". An integer
				' yields "=". A Nothing or DBNull value also takes the "=" branch.
				If TypeOf spParam.Value Is String Then
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] LIKE " + spParam.ParameterName)
				Else
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] = " + spParam.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strSQL += " WHERE " + Join(alParams.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using dad As New SqlDataAdapter(cmd)
						GetDataSetLike = New clsDsCustomCaption()
						dad.Fill(GetDataSetLike, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE/= filter of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsCustomCaption

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] LIKE " + spParam.ParameterName)
				Else
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] = " + spParam.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strSQL += " WHERE " + Join(alParams.ToArray, " AND ")
			End If

			strSQL += " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using dad As New SqlDataAdapter(cmd)
						GetDataSetLikeSort = New clsDsCustomCaption()
						dad.Fill(GetDataSetLikeSort, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	Friend Shared Function GetDataSet( _
	 ByVal intID As Integer _
	 ) As clsDsCustomCaption

		Try
			Dim strSQL As String = "" _
			 + "SELECT " _
			 + "[ID], " _
			 + "[HQID], " _
			 + "[Style], " _
			 + "[Caption], " _
			 + "[DBTimeStamp] " _
			 + "FROM [CustomCaption] WHERE" _
			 + " [ID] = @ID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					' AddWithValue infers the parameter type from the Integer argument.
					cmd.Parameters.AddWithValue("@ID", intID)
					Using dad As New SqlDataAdapter(cmd)
						GetDataSet = New clsDsCustomCaption()
						dad.Fill(GetDataSet, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' ID-based overload of GetDataSetSort. An Integer second argument selects this overload rather
	''' than the ParamArray one.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal intID As Integer _
	 ) As clsDsCustomCaption

		Try
			Dim strSQL As String = "" _
			 + "SELECT " _
			 + "[ID], " _
			 + "[HQID], " _
			 + "[Style], " _
			 + "[Caption], " _
			 + "[DBTimeStamp] " _
			 + "FROM [CustomCaption] WHERE" _
			 + " [ID] = @ID"

			' The ordering only matters if more than one row shares the same ID.
			strSQL += " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using dad As New SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsCustomCaption()
						dad.Fill(GetDataSetSort, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(intID); it differs only in the method name used in the
	''' error message.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal intID As Integer _
	 ) As clsDsCustomCaption

		Try
			Dim strSQL As String = "" _
			 + "SELECT " _
			 + "[ID], " _
			 + "[HQID], " _
			 + "[Style], " _
			 + "[Caption], " _
			 + "[DBTimeStamp] " _
			 + "FROM [CustomCaption] WHERE" _
			 + " [ID] = @ID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using dad As New SqlDataAdapter(cmd)
						GetRecord = New clsDsCustomCaption()
						dad.Fill(GetRecord, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetRecord: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Equality filter with no ordering. It returns a whole dataset despite its name, so every
	''' matching row is included, not just one.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsCustomCaption

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] = " + spParam.ParameterName)
			Next

			If alParams.Count > 0 Then
				strSQL += " WHERE " + Join(alParams.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using dad As New SqlDataAdapter(cmd)
						GetRecord = New clsDsCustomCaption()
						dad.Fill(GetRecord, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetRecord: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' LIKE/= filter with no ordering that returns a whole dataset. It builds the same SQL as
	''' GetDataSetLike, and only its error message differs.
	''' </summary>
	Friend Shared Function GetRecordLike( _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsCustomCaption

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] LIKE " + spParam.ParameterName)
				Else
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] = " + spParam.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strSQL += " WHERE " + Join(alParams.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using dad As New SqlDataAdapter(cmd)
						GetRecordLike = New clsDsCustomCaption()
						dad.Fill(GetRecordLike, "CustomCaption")
					End Using
				End Using
				cn.Close()
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetRecord: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Reads the entire table on the caller's connection and returns only the first row in whatever
	''' order the server produces. It returns Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDrCustomCaption

		Dim drData As clsDrCustomCaption = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			' The connection is neither opened nor closed here. SqlDataAdapter.Fill opens a closed
			' connection and closes it again afterwards, but leaves an already open one open.
			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				Using dad As New SqlDataAdapter(cmd)
					Using dt As New clsDtCustomCaption()
						dad.Fill(dt)
						' Extra rows beyond the first are discarded. Nothing is the "not found"
						' result callers must check for.
						If dt.Rows.Count > 0 Then
							drData = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Equality-filtered single row on the caller's connection. With no parameters it behaves like
	''' the parameterless overload.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDrCustomCaption

		Dim drData As clsDrCustomCaption = Nothing

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] = " + spParam.ParameterName)
			Next

			If alParams.Count > 0 Then
				strSQL += " WHERE " + Join(alParams.ToArray, " AND ")
			End If

			' No transaction is set on the command, so the connection passed in must not have a
			' pending local transaction.
			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)
				Using dad As New SqlDataAdapter(cmd)
					Using dt As New clsDtCustomCaption()
						dad.Fill(dt)
						If dt.Rows.Count > 0 Then
							drData = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Single-row counterpart of GetDataSetLike. Because several rows may match a LIKE pattern,
	''' only the first one returned by the server is kept.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDrCustomCaption

		Dim drData As clsDrCustomCaption = Nothing

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				' Same rule as the other Like methods: string values use LIKE and any other type
				' uses =.
				If TypeOf spParam.Value Is String Then
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] LIKE " + spParam.ParameterName)
				Else
					alParams.Add("[" + (spParam.ParameterName.Trim("@"c)) + "] = " + spParam.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strSQL += " WHERE " + Join(alParams.ToArray, " AND ")
			End If

			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)
				Using dad As New SqlDataAdapter(cmd)
					Using dt As New clsDtCustomCaption()
						dad.Fill(dt)
						If dt.Rows.Count > 0 Then
							drData = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Looks up one row by ID on the caller's connection and returns Nothing when no row has that
	''' ID.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDrCustomCaption

		Dim drData As clsDrCustomCaption = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption] WHERE [ID] = @ID"

			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddWithValue("@ID", intID)
				Using dad As New SqlDataAdapter(cmd)
					Using dt As New clsDtCustomCaption()
						dad.Fill(dt)
						' The typed table's row is returned as clsDrCustomCaption. At most one row
						' is expected for a given ID.
						If dt.Rows.Count > 0 Then
							drData = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " + exp.Message, exp)
		End Try

		' Reached only on success. Failures leave through the wrapping exception instead of
		' returning Nothing.
		Return drData

	End Function

End Class
