' Reads, deletes and looks up rows of the RR_User table. The SELECT methods share one fixed column
' list. Each SqlParameter name, minus its '@', becomes a column in a WHERE clause, with the
' conditions joined by AND. The Like variants compare string values with LIKE, and the Sort
' variants append the caller's ORDER BY text. Every SELECT fills the "RR_User" table of a new
' clsDsRR_User dataset. The Delete overloads remove one row by ID on a connection they open
' themselves, on the caller's connection, or inside the caller's transaction.
' LookupDataRowFromTable filters rows already loaded into a typed table in memory.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_User

#Region "Get DataSet"

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User

		Try

			' Holds one condition per parameter, in the order the parameters were passed.
			Dim lstWhere As New List(Of String)

			' This column list is repeated in every SELECT method, so a column added to the table
			' must be added to each copy for the typed dataset to receive it.
			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]"

			For Each spP As SqlParameter In aspParams
				' The name check comes first because the '@' name is used verbatim as the SQL
				' placeholder that the added parameter must match.
				If spP.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spP.ParameterName)
				End If
				' Trim removes '@' characters from both ends of the name, so "@Name" becomes the
				' bracketed column [Name].
				lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] = " & spP.ParameterName)
			Next

			' An empty ParamArray leaves lstWhere empty, and no WHERE is emitted.
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' The transaction is passed through so the query runs inside the caller's unit of
			' work. SqlDataAdapter.Fill opens a closed connection itself and closes it again
			' afterwards.
			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddRange(aspParams)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					' Rows are loaded into the dataset's table named "RR_User". No match leaves
					' that table empty rather than returning Nothing.
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is. Every other error is wrapped with the method and
			' table name, and the original is kept as the inner exception.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Same filtering as GetDataSet, with strOrderBy appended verbatim as SQL text, e.g. "[Name]
	''' DESC". An empty string leaves a bare "ORDER BY", which fails when the command executes.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]"

			For Each spP As SqlParameter In aspParams
				If spP.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spP.ParameterName)
				End If
				lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] = " & spP.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' ORDER BY must follow the WHERE clause, so it is appended only after the filter is
			' complete.
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddRange(aspParams)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]"

			For Each spP As SqlParameter In aspParams
				If spP.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spP.ParameterName)
				End If
				' The branch is chosen by the runtime type of Value. A parameter whose Value is
				' Nothing or DBNull takes the "=" branch.
				If TypeOf (spP.Value) Is String Then
					lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] LIKE " & spP.ParameterName)
				Else
					lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] = " & spP.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddRange(aspParams)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE filtering of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]"

			For Each spP As SqlParameter In aspParams
				If spP.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spP.ParameterName)
				End If
				If TypeOf (spP.Value) Is String Then
					lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] LIKE " & spP.ParameterName)
				Else
					lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] = " & spP.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Appended after the WHERE clause; strOrderBy must be a valid ordering expression for
			' this table.
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddRange(aspParams)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Fetches by primary filter on [ID] with a fixed query. The dataset's table holds the matching
	''' row, or is empty when the ID does not exist.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsRR_User

		Try

			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]" & _
				" WHERE [ID] = @ID"

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				scmdT.Parameters.AddWithValue("@ID", intID)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

#End Region

#Region "Get"

	''' <summary>
	''' Runs the same ID query as the ID overload of GetDataSet. It returns the whole dataset, not a
	''' single row, and the caller reads the first row of the "RR_User" table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsRR_User

		Try

			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]" & _
				" WHERE [ID] = @ID"

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddWithValue("@ID", intID)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Identical in behaviour to the ParamArray overload of GetDataSet, apart from the method name
	''' in the error message.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]"

			For Each spP As SqlParameter In aspParams
				If spP.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spP.ParameterName)
				End If
				lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] = " & spP.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddRange(aspParams)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Same LIKE-for-strings rule as GetDataSetLike. The result can contain several rows even
	''' though the name suggests one.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User

		Try

			Dim lstWhere As New List(Of String)

			Dim strSQL As String = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [Number]," & _
				" [StoreID]," & _
				" [Password]," & _
				" [Name]," & _
				" [Telephone]," & _
				" [EmailID]," & _
				" [Deleted]," & _
				" [LastUpdated]," & _
				" [DBTimeStamp]," & _
				" [Privileges]," & _
				" [Inactive]" & _
				" FROM [RR_User]"

			For Each spP As SqlParameter In aspParams
				If spP.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spP.ParameterName)
				End If
				If TypeOf (spP.Value) Is String Then
					lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] LIKE " & spP.ParameterName)
				Else
					lstWhere.Add("[" & spP.ParameterName.Trim("@"c) & "] = " & spP.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddRange(aspParams)
				Using sdaT As SqlDataAdapter = New SqlDataAdapter(scmdT)
					Dim dsData As clsDsRR_User = New clsDsRR_User
					sdaT.Fill(dsData, "RR_User")
					Return dsData
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

#End Region

#Region "Delete"

	''' <summary>
	''' Uses its own connection built from modDeclarations.Settings.RmsConnectionString, so the
	''' delete commits on its own and is outside any transaction the caller holds. An ID that does
	''' not exist deletes zero rows without an error.
	''' </summary>
	Friend Overloads Shared Sub Delete(ByVal intID As Integer)

		Try

			Dim strSQL As String = _
				 "DELETE FROM [RR_User] WHERE [ID] = @ID"

			Using scnConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				' The connection must be opened explicitly here because ExecuteNonQuery, unlike
				' Fill, does not open it.
				scnConnection.Open()
				Using scmdT As SqlCommand = New SqlCommand(strSQL, scnConnection)
					scmdT.CommandTimeout = 15
					scmdT.Parameters.AddWithValue("@ID", intID)
					scmdT.ExecuteNonQuery()
				End Using
				' The explicit Close is followed by disposal at End Using, which would also close
				' the connection.
				scnConnection.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.Delete: Error deleting data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' The caller's connection must already be open, since nothing here opens it. No transaction is
	''' attached, so this overload suits connections with no pending transaction.
	''' </summary>
	Friend Overloads Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

		Try

			Dim strSQL As String = _
				"DELETE FROM [RR_User] WHERE [ID] = @ID"

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddWithValue("@ID", intID)
				scmdT.ExecuteNonQuery()
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.Delete: Error deleting data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Enlists the delete in the caller's transaction, so it is committed or rolled back together
	''' with the caller's other work.
	''' </summary>
	Friend Overloads Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

		Try

			Dim strSQL As String = _
				"DELETE FROM [RR_User] WHERE [ID] = @ID"

			Using scmdT As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scmdT.CommandTimeout = 15
				scmdT.Parameters.AddWithValue("@ID", intID)
				scmdT.ExecuteNonQuery()
			End Using

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbRR_User.Delete: Error deleting data from table ""RR_User"": " + exError.Message, exError)
		End Try

	End Sub

#End Region

#Region "Lookup data in dataset"

	''' <summary>
	''' Filters a table already in memory through DataTable.Select rather than querying the server.
	''' Each parameter becomes a DataColumn expression, the conditions are ANDed, and the first
	''' matching row is returned, or Nothing when none match.
	''' </summary>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbRR_User.clsDtRR_User, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_User.clsDrRR_User

		' Collects one filter expression per parameter; the column name is the parameter name with
		' its first character removed.
		Dim lstWhere As New System.Collections.Generic.List(Of String)

		Try

			For Each spP As SqlParameter In aspParams
				If spP.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spP.ParameterName)
				End If
				' Embedded quotes are doubled for the expression syntax. For example, a name
				' containing a single quote such as O'Neil becomes 'O''Neil'.
				If TypeOf (spP.Value) Is String Then
					lstWhere.Add(spP.ParameterName.Substring(1) & " = '" & CStr(spP.Value).Replace("'", "''") & "'")
				ElseIf TypeOf (spP.Value) Is Boolean Then
					' Booleans are written as the quoted text 'True' or 'False', produced by CStr.
					' The Boolean test precedes IsNumeric, which would also accept a Boolean.
					lstWhere.Add(spP.ParameterName.Substring(1) & " = '" & CStr(CBool(spP.Value)) & "'")
				ElseIf TypeOf (spP.Value) Is DateTime Then
					' Dates use the expression syntax's # delimiters, formatted with the invariant
					' culture so that Select parses them the same way regardless of the machine's
					' regional settings.
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spP.ParameterName.Substring(1) & " = #{0}#", spP.Value))
				ElseIf IsNumeric(spP.Value) Then
					' Numbers are formatted with the invariant culture so the decimal separator is
					' always '.', e.g. 12.5 stays "Price = 12.5" rather than "12,5".
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spP.ParameterName.Substring(1) & " = {0}", spP.Value))
				Else
					' Any other value type, including DBNull, cannot be expressed by this builder
					' and stops the lookup.
					Throw New ApplicationException("Cannot select by data type '" & spP.Value.GetType.ToString & "' on field [" & spP.ParameterName.Substring(1) & "]")
				End If
			Next

			' With no parameters, the joined filter is an empty string, and Select then returns
			' every row, so the table's first row comes back.
			Dim drResults() As clsDbRR_User.clsDrRR_User = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray)), clsDbRR_User.clsDrRR_User())
			' Only the first match is returned. When several rows qualify, the rest are ignored,
			' so callers should filter on unique columns.
			If drResults Is Nothing OrElse drResults.Length = 0 Then
				Return Nothing
			End If
			Return drResults(0)

		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' Errors from both the filter building and Select are reported under this method's
			' name, with the original as the inner exception.
			Throw New ApplicationException("clsDbRR_User.LookupDataRowFromTable: Error filtering data in table ""RR_User"": " + exError.Message, exError)
		End Try

	End Function

#End Region

End Class
