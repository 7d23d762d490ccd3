' Reads rows of the PoleDisplayMessage table through a connection and transaction supplied by the
' caller, and returns them as a typed row, typed table or typed data set. Every query selects the
' same fourteen columns. Variants filter by an integer ID, or by SqlParameters whose names become
' column names, and the Sort variants append the caller's ORDER BY text. Each method builds its
' SQL, runs it with a 15-second timeout through a SqlDataAdapter Fill, and returns the result. Any
' failure other than a thread abort is rethrown as an ApplicationException that keeps the original
' as its inner exception.
Partial Friend NotInheritable Class clsDbPoleDisplayMessage

#Region "Fill DataRow"

	''' <summary>
	''' Returns the first row whose ID equals intID, or Nothing when no row matches. If several rows
	''' share the ID, only the first row the server returns is kept.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDrPoleDisplayMessage

		' Starts as Nothing so that a missing ID gives a Nothing result instead of an exception.
		Dim drReturn As clsDrPoleDisplayMessage = Nothing

		Try

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]" & _
			 " WHERE" & _
			 " [ID] = @ID"

			' Passing stTransaction puts the read in the caller's transaction, so it also sees
			' rows that transaction has changed but not yet committed; the transaction must belong
			' to scConnection.
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' A query that runs longer than this raises a SqlException, which the general
				' Catch below wraps.
				cmdSelect.CommandTimeout = 15 ' Seconds

				' Add parameters for key
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					' The table is disposed when this block ends, but the returned row still
					' refers to it through its Table property.
					Using dtData As New clsDtPoleDisplayMessage
						daData.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							' Rows(0) is a plain DataRow, so this assignment converts it at run
							' time and succeeds only if clsDtPoleDisplayMessage creates its rows
							' as clsDrPoleDisplayMessage.
							drReturn = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as it is instead of being wrapped, so callers that catch
			' ThreadAbortException still see it.
			Throw
		Catch ex As Exception
			' The method and table names are added to the message, and the original exception
			' stays reachable as InnerException with its SQL error details and stack.
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataRow: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return drReturn

	End Function

#End Region

#Region "Fill DataTable"

	''' <summary>
	''' Returns every row of the table with no filter and no ORDER BY, so row order is whatever the
	''' server returns; an empty table gives a table with zero rows, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction _
	 ) As clsDtPoleDisplayMessage

		' Assigned only inside the Try; if Fill fails the Catch throws, so the Return never sees
		' an unassigned value.
		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					' Created inside the adapter's Using block but not disposed, because the
					' caller receives it and owns it.
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Same as the unfiltered GetDataTable but sorted; strOrderBy is placed after ORDER BY as
	''' written, so it must be valid SQL such as "[Description] DESC, [ID]", and an empty string
	''' leaves a bare ORDER BY that the server rejects.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction _
	 ) As clsDtPoleDisplayMessage

		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]" & _
			 " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 ) As clsDtPoleDisplayMessage

		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			' Collects one predicate per parameter; these are joined with AND after the loop.
			Dim lstrWhere As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]"

			' Add column where clauses
			Dim spParam As SqlClient.SqlParameter
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then ' Also triggered if null is passed in, which results in a misleading error message
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim("@"c) strips @ from both ends, so "@StoreID" becomes the column name
				' StoreID; the name is bracketed but not checked against the selected columns.
				lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Build SQL statement
			If lstrWhere.Count > 0 Then
				' Join is the Visual Basic string function; with two predicates this gives " WHERE
				' [A] = @A AND [B] = @B".
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds
				' The caller's own parameter objects are added here, and ADO.NET rejects a
				' parameter that already belongs to another command's collection, so the array
				' must not come from one already attached elsewhere.
				cmdSelect.Parameters.AddRange(aspParams)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Combines the parameter filter of GetDataTable with the caller's ORDER BY text, which is
	''' appended after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 ) As clsDtPoleDisplayMessage

		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			Dim lstrWhere As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]"

			' Add column where clauses
			Dim spParam As SqlClient.SqlParameter
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then ' Also triggered if null is passed in, which results in a misleading error message
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Build SQL statement
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If

			' ORDER BY has to follow WHERE in SQL, so it is appended only after the filter has
			' been added.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds
				cmdSelect.Parameters.AddRange(aspParams)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Like GetDataTable with parameters, except that string values are compared with LIKE. The
	''' caller must include wildcards, for example Description = "Sale%" matches "Sale today". A
	''' string with no wildcard behaves as an exact match.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 ) As clsDtPoleDisplayMessage

		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			Dim lstrWhere As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]"

			' Add column where clauses
			Dim spParam As SqlClient.SqlParameter
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then ' Also triggered if null is passed in, which results in a misleading error message
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Use Like operator for strings
				If TypeOf (spParam.Value) Is String Then
					lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Build SQL statement
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds
				cmdSelect.Parameters.AddRange(aspParams)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' The LIKE filter of GetDataTableLike followed by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 ) As clsDtPoleDisplayMessage

		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			Dim lstrWhere As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]"

			' Add column where clauses
			Dim spParam As SqlClient.SqlParameter
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then ' Also triggered if null is passed in, which results in a misleading error message
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Use Like operator for strings
				If TypeOf (spParam.Value) Is String Then
					lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Build SQL statement
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If

			' Appended after WHERE for the same clause-order reason as in GetDataTableSort.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds
				cmdSelect.Parameters.AddRange(aspParams)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Same query as GetDataRow, but it returns the whole typed table, which holds zero or more
	''' rows with that ID, instead of only the first row.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDtPoleDisplayMessage

		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]" & _
			 " WHERE" & _
			 " [ID] = @ID"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds

				' Add parameters for key
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' The ID filter plus ORDER BY; the sort affects the result only when more than one row has the
	''' same ID.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDtPoleDisplayMessage

		Dim dtReturn As clsDtPoleDisplayMessage

		Try

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]" & _
			 " WHERE" & _
			 " [ID] = @ID" & _
			 " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds

				' Add parameters for key
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtPoleDisplayMessage
					daData.Fill(dtReturn)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

#End Region

#Region "Fill DataSet"

	''' <summary>
	''' Returns every row inside a typed data set instead of a bare table.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction _
	 ) As clsDsPoleDisplayMessage

		Dim dsReturn As clsDsPoleDisplayMessage

		Try

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dsReturn = New clsDsPoleDisplayMessage
					' Fill puts the rows into the data set's table named PoleDisplayMessage, and
					' the adapter adds a table with that name if the data set has none.
					daData.Fill(dsReturn, "PoleDisplayMessage")
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' The unfiltered GetDataSet with the caller's ORDER BY text; the same rules for strOrderBy
	''' apply as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction _
	 ) As clsDsPoleDisplayMessage

		Dim dsReturn As clsDsPoleDisplayMessage

		Try

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]" & _
			 " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dsReturn = New clsDsPoleDisplayMessage
					daData.Fill(dsReturn, "PoleDisplayMessage")
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' The equality filter of the parameter GetDataTable, with the result filled into a typed data
	''' set under the table name PoleDisplayMessage.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) As clsDsPoleDisplayMessage

		Dim dsReturn As clsDsPoleDisplayMessage

		Try

			Dim lstrWhere As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
			 "SELECT" & _
			 " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
			 " FROM [PoleDisplayMessage]"

			' Add column where clauses
			Dim spParam As SqlClient.SqlParameter
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then ' Also triggered if null is passed in, which results in a misleading error message
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Build SQL statement
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15 ' Seconds
				' The same parameter objects named in the WHERE clause are attached here, so each
				' @name in the SQL has a value when Fill runs.
				cmdSelect.Parameters.AddRange(aspParams)

				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dsReturn = New clsDsPoleDisplayMessage
					daData.Fill(dsReturn, "PoleDisplayMessage")
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
		End Try

		Return dsReturn

	End Function

#End Region

End Class
