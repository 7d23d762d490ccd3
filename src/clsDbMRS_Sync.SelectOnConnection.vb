' Reads rows of table MRS_Sync over an open SqlConnection supplied by the caller into typed row,
' table and dataset objects. Each method builds a SELECT of the same four columns. It may add a
' WHERE clause built from the names of the SqlParameter objects and an ORDER BY clause that
' CheckOrderByMRS_Sync has accepted, then fills the result through a SqlDataAdapter with a
' 15-second command timeout. A parameter name doubles as a column name, so "@MachineName" becomes
' "[MachineName] = @MachineName", or LIKE in the Like variants when its value is a String.
' ThreadAbortException passes through unchanged, while every other exception is wrapped in an
' ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbMRS_Sync

#Region "Order By"

	''' <summary>
	''' Checks that an ORDER BY clause only names columns of table MRS_Sync, each optionally followed by ASC or DESC
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause without the keywords</param>
	''' <returns>The unchanged clause</returns>
	Private Shared Function CheckOrderByMRS_Sync(ByVal strOrderBy As String) As String

		' Matching is case-insensitive and happens after surrounding brackets are stripped, so
		' this list must name exactly the columns that callers may sort on.
		Dim astrColumns() As String = {"SyncID", "MachineName", "Timestamp", "Operation"}

		' Each comma-separated part must hold one or two words. For example, "Timestamp DESC,
		' [SyncID]" splits into "Timestamp DESC" and " [SyncID]", which give the words
		' ("Timestamp", "DESC") and ("[SyncID]"), and both parts pass. An empty clause or a
		' trailing comma produces an empty part with zero words, which is rejected.
		For Each strPart As String In Split(strOrderBy, ",")
			' Only spaces and tabs separate words. A line break stays inside a word, so the column
			' lookup fails and the clause is rejected.
			Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			Dim blnValid As Boolean = astrWords.Length = 1 OrElse astrWords.Length = 2
			If blnValid Then
				' Trim removes any brackets at either end, so "[SyncID]" and "SyncID" are both
				' accepted.
				Dim strColumn As String = astrWords(0).Trim("["c, "]"c)
				blnValid = Array.Exists(astrColumns, Function(c) String.Equals(c, strColumn, StringComparison.OrdinalIgnoreCase))
			End If
			' A second word is allowed only if it is ASC or DESC in any letter case. Something
			' like "SyncID COLLATE" fails here.
			If blnValid AndAlso astrWords.Length = 2 Then
				blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
			End If
			' The callers invoke this check inside their own Try blocks. The exception raised here
			' is therefore wrapped a second time in their ApplicationException before it reaches
			' the caller.
			If Not blnValid Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		Next

		' The clause is returned exactly as given, spacing and brackets included, so the callers
		' can splice it straight into the SQL text.
		Return strOrderBy

	End Function

#End Region

#Region "Get Datarow"

	''' <summary>
	''' Returns typed DataRow object usoing LIKE condition on string fields
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <param name="aspParams">Array of SqlParameter objects</param>
	''' <returns>DataRow</returns>
	''' <remarks>Values in aspParams must be passed by reference to avoid SQL injection.
	''' For string fields, LIKE condition applies which is much slower than =.</remarks>
	Friend Shared Overloads Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMRS_Sync

		' Stays Nothing when no row matches, so callers must test for Nothing rather than expect
		' an exception.
		Dim drData As clsDrMRS_Sync = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each param As SqlClient.SqlParameter In aspParams
				' Everything after the '@' is used unchecked as a bracketed column name. A
				' misspelt name, such as "@Machine", fails only when the server runs the query,
				' and that error is wrapped below.
				If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
				' The operator is chosen by the runtime type of Value. A String "PC%" on
				' "@MachineName" yields "[MachineName] LIKE @MachineName" and matches names
				' starting with PC. An Int32 on "@SyncID" yields an equality test. Wildcards are
				' the caller's job: without them, LIKE compares the whole value.
				If TypeOf param.Value Is String Then
					lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
				Else
					lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
				End If
			Next
			' With no parameters, no WHERE clause is added and the whole table is read. Since
			' there is no ORDER BY, the "first" row returned is then whichever row the server
			' delivers first.
			If lstWhere.Count > 0 Then
				' The conditions are ANDed, so two parameters produce "... WHERE [MachineName]
				' LIKE @MachineName AND [SyncID] = @SyncID".
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				' The caller's parameter objects are attached directly. A SqlParameter can belong
				' to only one parameter collection, so each call needs its own parameter objects.
				cmdData.Parameters.AddRange(aspParams)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					Using dtData As New clsDtMRS_Sync
						daData.Fill(dtData)
						' Only row 0 is kept. Any further matches are read from the server but
						' discarded.
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Rethrowing here keeps a thread abort from being disguised as a data error by the
			' general handler below.
			Throw
		Catch ex As Exception
			' The wrapper prefixes the table name to the original message and keeps the original
			' exception as InnerException for diagnosis.
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Returns a typed datarow object from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intSyncID As Int32) As clsDrMRS_Sync

		Dim drData As clsDrMRS_Sync = Nothing

		Try
			' The key is passed as @SyncID rather than concatenated. With the table's key, at most
			' one row is expected.
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddWithValue("@SyncID", intSyncID)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					Using dtData As New clsDtMRS_Sync
						daData.Fill(dtData)
						' Returns Nothing when no row carries this SyncID.
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

#End Region

#Region "Get Datatable"

	''' <summary>
	''' Returns a typed datatable object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtMRS_Sync

		' Assigned only inside Try. Every failure path throws, so the Return below is reached only
		' after a successful Fill.
		Dim dtData As clsDtMRS_Sync

		Try
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					' Fill adds rows to a fresh typed table. If MRS_Sync is empty, the result is
					' an empty table, not Nothing.
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a typed datatable object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtMRS_Sync

		Dim dtData As clsDtMRS_Sync

		Try
			' ORDER BY cannot be sent as a parameter, so the text is concatenated. It enters the
			' SQL only after CheckOrderByMRS_Sync has accepted it.
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] ORDER BY " & CheckOrderByMRS_Sync(strOrderBy)

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns typed DataTable object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_Sync

		Dim dtData As clsDtMRS_Sync

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each param As SqlClient.SqlParameter In aspParams
				If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
				' Unlike the Like variants, every parameter here is compared with "=", strings
				' included. A value such as "PC%" therefore matches only the literal text.
				lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns typed DataTable object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_Sync

		Dim dtData As clsDtMRS_Sync

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each param As SqlClient.SqlParameter In aspParams
				If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
				lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' ORDER BY must follow the WHERE clause in SQL, so it is appended only after the
			' conditions have been joined.
			strSQL &= " ORDER BY " & CheckOrderByMRS_Sync(strOrderBy)

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a typed datatable object filled with data from table MRS_Sync
	''' using LIKE condition for string fields.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_Sync

		Dim dtData As clsDtMRS_Sync

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each param As SqlClient.SqlParameter In aspParams
				If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
				' Same LIKE-or-equality rule as GetDataRowLike, but all matching rows are kept
				' rather than only the first.
				If TypeOf param.Value Is String Then
					lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
				Else
					lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
				End If
			Next
			' An empty parameter array returns the whole table, as in the other filtered
			' overloads.
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a typed datatable object filled with data from table MRS_Sync
	''' using LIKE condition for string fields.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_Sync

		Dim dtData As clsDtMRS_Sync

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each param As SqlClient.SqlParameter In aspParams
				If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
				If TypeOf param.Value Is String Then
					lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
				Else
					lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' Sorting is applied after the LIKE/equality filter. For example, "Timestamp DESC"
			' lists the newest matching rows first.
			strSQL &= " ORDER BY " & CheckOrderByMRS_Sync(strOrderBy)

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a typed datatable object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intSyncID As Int32) As clsDtMRS_Sync

		Dim dtData As clsDtMRS_Sync

		Try
			' Returns a table holding zero or one row rather than a single row object, for callers
			' that bind to tables.
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddWithValue("@SyncID", intSyncID)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a typed datatable object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intSyncID As Int32) As clsDtMRS_Sync

		Dim dtData As clsDtMRS_Sync

		Try
			' With a single SyncID filter, at most one row comes back, so the sort rarely changes
			' the result. The clause is still validated and rejected if invalid.
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID ORDER BY " & CheckOrderByMRS_Sync(strOrderBy)

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddWithValue("@SyncID", intSyncID)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dtData = New clsDtMRS_Sync
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

#End Region

#Region "Get Datset"

	''' <summary>
	''' Returns a typed dataset object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsMRS_Sync

		Dim dsData As clsDsMRS_Sync

		Try
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dsData = New clsDsMRS_Sync
					' The source table name "MRS_Sync" tells Fill which table of the typed dataset
					' receives the rows. A table of that name is created if the dataset lacks one.
					daData.Fill(dsData, "MRS_Sync")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dsData

	End Function

	''' <summary>
	''' Returns a typed dataset object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsMRS_Sync

		Dim dsData As clsDsMRS_Sync

		Try
			' The clause is validated before the dataset is created. An invalid sort therefore
			' throws without touching the database.
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] ORDER BY " & CheckOrderByMRS_Sync(strOrderBy)

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dsData = New clsDsMRS_Sync
					daData.Fill(dsData, "MRS_Sync")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dsData

	End Function

	''' <summary>
	''' Returns typed dataset object filled with data from table MRS_Sync
	''' </summary>
	''' <param name="scConnection">Open SqlConnection Object</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_Sync

		Dim dsData As clsDsMRS_Sync

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each param As SqlClient.SqlParameter In aspParams
				If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
				' Equality only, as in the parameterised GetDataTable. Each parameter name must
				' match a column of MRS_Sync.
				lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using daData As New SqlClient.SqlDataAdapter(cmdData)
					dsData = New clsDsMRS_Sync
					' Filtered rows go into the dataset's "MRS_Sync" table. If nothing matches,
					' that table is empty.
					daData.Fill(dsData, "MRS_Sync")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dsData

	End Function

#End Region

End Class
