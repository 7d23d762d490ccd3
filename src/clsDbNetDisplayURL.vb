' Reads and writes rows of the NetDisplayURL table through shared methods that each build one SQL
' statement, bind typed parameters and run it. Every Insert and Update comes in three forms: one
' that opens and disposes its own connection from Settings.RmsConnectionString, one that runs on a
' connection the caller has already opened, and one that also takes the caller's transaction.
' Inserts that take no ID return the new key by running SELECT @@Identity on the same connection
' right after the insert. Updates either overwrite all five data columns or set only the columns
' named by caller-supplied parameters. Every failure except a thread abort is rethrown as an
' ApplicationException that keeps the original error as its inner exception.
Partial Friend NotInheritable Class clsDbNetDisplayURL

#Region "Insert"

	''' <summary>Insert record in database</summary>
	Friend Shared Function Insert( _
	 ByVal intChannelID As Int32, _
	 ByVal strURL As String, _
	 ByVal intSeconds As Int32, _
	 ByVal dtLastUpdated As Nullable(Of DateTime), _
	 ByVal intOrderPosition As Int32 _
	) As Int32

		' A ThreadAbortException is rethrown unchanged so that an abort is not hidden inside the
		' wrapper; any other error is caught by the second Catch and wrapped with the method and
		' table name in the message.
		Try
			Dim strSQL As String
			strSQL = "INSERT INTO [NetDisplayURL] (" & _
				"[ChannelID], " & _
				"[URL], " & _
				"[Seconds], " & _
				"[LastUpdated], " & _
				"[OrderPosition]" & _
				") VALUES (" & _
				"@ChannelID, " & _
				"@URL, " & _
				"@Seconds, " & _
				"@LastUpdated, " & _
				"@OrderPosition" & _
				")"
			' The connection belongs to this call. Using disposes it even when an exception leaves
			' the block, so no pooled connection is left checked out.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
					' No size is given, so the NVarChar length is taken from the value. An empty
					' string is stored as-is and not turned into NULL.
					scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
					' A Nullable with no value is sent as DBNull so the column gets NULL. ADO.NET
					' treats a parameter whose Value is Nothing as not supplied, and the server
					' then rejects the query.
					If Not dtLastUpdated.HasValue Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
					scCommand.ExecuteNonQuery()
				End Using
				' @@Identity is scoped to the session, so it must run on the same open connection
				' as the insert above and before any other insert on that connection. The value it
				' returns is the key just created.
				Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
					scCommand.CommandTimeout = 15
					' ExecuteScalar returns the identity as a boxed numeric value. CInt converts
					' it to the Int32 that is returned through the function name.
					Insert = CInt(scCommand.ExecuteScalar)
				End Using
				scConnection.Close()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Insert: Error inserting record to table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Function

	''' <summary>Insert record in database</summary>
	Friend Shared Sub Insert(ByVal intID As Int32, ByVal intChannelID As Int32, ByVal strURL As String, ByVal intSeconds As Int32, ByVal dtLastUpdated As Nullable(Of DateTime), ByVal intOrderPosition As Int32)

		' Unlike the overload above, the caller chooses the ID and it is written into the [ID]
		' column explicitly. Nothing is read back and nothing is returned.
		Try
			Dim strSQL As String
			strSQL = "INSERT INTO [NetDisplayURL] (" & _
				"[ID], " & _
				"[ChannelID], " & _
				"[URL], " & _
				"[Seconds], " & _
				"[LastUpdated], " & _
				"[OrderPosition]" & _
				") VALUES (" & _
				"@ID, " & _
				"@ChannelID, " & _
				"@URL, " & _
				"@Seconds, " & _
				"@LastUpdated, " & _
				"@OrderPosition" & _
				")"
			' This connection is opened and disposed inside this call, just as in the first
			' Insert.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
					scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
					If Not dtLastUpdated.HasValue Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Insert: Error inserting record to table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

	''' <summary>Insert record in database</summary>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intChannelID As Int32, _
	 ByVal strURL As String, _
	 ByVal intSeconds As Int32, _
	 ByVal dtLastUpdated As Nullable(Of DateTime), _
	 ByVal intOrderPosition As Int32 _
	) As Int32

		Try
			Dim strSQL As String
			strSQL = "INSERT INTO [NetDisplayURL] (" & _
				"[ChannelID], " & _
				"[URL], " & _
				"[Seconds], " & _
				"[LastUpdated], " & _
				"[OrderPosition]" & _
				") VALUES (" & _
				"@ChannelID, " & _
				"@URL, " & _
				"@Seconds, " & _
				"@LastUpdated, " & _
				"@OrderPosition" & _
				")"
			' The caller's connection must already be open. This method neither opens nor closes
			' it, so the caller keeps ownership and can batch several calls on one session.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.ExecuteNonQuery()
			End Using
			' Because the connection is shared, any insert the caller runs between the statement
			' above and this query would change what @@Identity returns. The two statements
			' therefore run back to back here.
			Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				scCommand.CommandTimeout = 15
				Insert = CInt(scCommand.ExecuteScalar)
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Insert: Error inserting record to table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Function

	''' <summary>Insert record in database</summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal intChannelID As Int32, ByVal strURL As String, ByVal intSeconds As Int32, ByVal dtLastUpdated As Nullable(Of DateTime), ByVal intOrderPosition As Int32)

		Try
			Dim strSQL As String
			strSQL = "INSERT INTO [NetDisplayURL] (" & _
				"[ID], " & _
				"[ChannelID], " & _
				"[URL], " & _
				"[Seconds], " & _
				"[LastUpdated], " & _
				"[OrderPosition]" & _
				") VALUES (" & _
				"@ID, " & _
				"@ChannelID, " & _
				"@URL, " & _
				"@Seconds, " & _
				"@LastUpdated, " & _
				"@OrderPosition" & _
				")"
			' The caller supplies the ID, and the caller's connection is used as-is. No identity
			' is read, so the caller already knows the key.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.ExecuteNonQuery()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Insert: Error inserting record to table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

	''' <summary>Insert record in database</summary>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intChannelID As Int32, _
	 ByVal strURL As String, _
	 ByVal intSeconds As Int32, _
	 ByVal dtLastUpdated As Nullable(Of DateTime), _
	 ByVal intOrderPosition As Int32 _
	) As Int32

		Try
			Dim strSQL As String
			strSQL = "INSERT INTO [NetDisplayURL] (" & _
				"[ChannelID], " & _
				"[URL], " & _
				"[Seconds], " & _
				"[LastUpdated], " & _
				"[OrderPosition]" & _
				") VALUES (" & _
				"@ChannelID, " & _
				"@URL, " & _
				"@Seconds, " & _
				"@LastUpdated, " & _
				"@OrderPosition" & _
				")"
			' SqlClient requires a command on a connection with a pending local transaction to
			' carry that same transaction, or execution throws. Passing stTransaction here enlists
			' the insert in the caller's unit of work.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.ExecuteNonQuery()
			End Using
			' The identity query runs inside the same transaction as the insert. If the caller
			' later rolls back, the row disappears even though its key has already been returned.
			Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Insert = CInt(scCommand.ExecuteScalar)
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Insert: Error inserting record to table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Function

	''' <summary>Insert record in database</summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal intChannelID As Int32, ByVal strURL As String, ByVal intSeconds As Int32, ByVal dtLastUpdated As Nullable(Of DateTime), ByVal intOrderPosition As Int32)

		Try
			Dim strSQL As String
			strSQL = "INSERT INTO [NetDisplayURL] (" & _
				"[ID], " & _
				"[ChannelID], " & _
				"[URL], " & _
				"[Seconds], " & _
				"[LastUpdated], " & _
				"[OrderPosition]" & _
				") VALUES (" & _
				"@ID, " & _
				"@ChannelID, " & _
				"@URL, " & _
				"@Seconds, " & _
				"@LastUpdated, " & _
				"@OrderPosition" & _
				")"
			' The command is enlisted in the caller's transaction, and the explicit ID is written.
			' A commit or rollback by the caller decides whether the row stays.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.ExecuteNonQuery()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Insert: Error inserting record to table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

#End Region

#Region "Update"

	''' <summary>Update record in database</summary>
	Friend Shared Sub Update(ByVal intID As Int32, ByVal intChannelID As Int32, ByVal strURL As String, ByVal intSeconds As Int32, ByVal dtLastUpdated As Nullable(Of DateTime), ByVal intOrderPosition As Int32)

		' All five data columns of the row whose ID matches are overwritten, and a missing
		' LastUpdated becomes NULL. The row count from ExecuteNonQuery is ignored, so an ID that
		' matches no row changes nothing and raises no error.
		Try
			Dim strSQL As String
			strSQL = "UPDATE [NetDisplayURL] SET " & _
				"[ChannelID] = @ChannelID, " & _
				"[URL] = @URL, " & _
				"[Seconds] = @Seconds, " & _
				"[LastUpdated] = @LastUpdated, " & _
				"[OrderPosition] = @OrderPosition" & _
				" WHERE [ID] = @ID"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
					scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
					If Not dtLastUpdated.HasValue Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Update: Error updating record in table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

	''' <summary>Update record in database</summary>
	Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		' The SET list is built from the parameter names, so each name without its '@' must be a
		' column name. For example, @URL and @Seconds produce "UPDATE [NetDisplayURL] SET [URL] =
		' @URL, [Seconds] = @Seconds WHERE [ID] = @ID".
		Dim lstSQL As New List(Of String)
		Try
			For Each p As SqlClient.SqlParameter In aspParams
				' This check throws inside the Try, so the generic Catch below wraps it a second
				' time. The caller sees the Update prefix followed by this message.
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				' TrimStart removes every leading '@', so "@URL" becomes "[URL] = @URL". The
				' bracketed name goes into the SQL text, and the value stays a bound parameter.
				lstSQL.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSQL As String
			' With no parameters the statement becomes "SET  WHERE", which the server rejects.
			' That error reaches the caller wrapped as an ApplicationException.
			strSQL = "UPDATE [NetDisplayURL] SET " & String.Join(", ", lstSQL.ToArray) & _
				" WHERE [ID] = @ID"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is added by this method. A caller parameter also named @ID would make
					' the name appear twice in the command, and the server rejects that.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's SqlParameter objects themselves are attached to this command.
					' ADO.NET rejects a parameter that already belongs to another command's
					' collection.
					scCommand.Parameters.AddRange(aspParams)
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Update: Error updating record in table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

	''' <summary>Update record in database</summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal intChannelID As Int32, ByVal strURL As String, ByVal intSeconds As Int32, ByVal dtLastUpdated As Nullable(Of DateTime), ByVal intOrderPosition As Int32)

		' This is the same full-row update as above, but on the caller's open connection. The
		' caller opens and closes the connection and owns its lifetime.
		Try
			Dim strSQL As String
			strSQL = "UPDATE [NetDisplayURL] SET " & _
				"[ChannelID] = @ChannelID, " & _
				"[URL] = @URL, " & _
				"[Seconds] = @Seconds, " & _
				"[LastUpdated] = @LastUpdated, " & _
				"[OrderPosition] = @OrderPosition" & _
				" WHERE [ID] = @ID"
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.ExecuteNonQuery()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Update: Error updating record in table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

	''' <summary>Update record in database</summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		' This builds the same name-driven SET list as the own-connection ParamArray overload,
		' including the '@' check and the empty-array outcome. Only the connection source differs.
		Dim lstSQL As New List(Of String)
		Try
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				lstSQL.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSQL As String
			strSQL = "UPDATE [NetDisplayURL] SET " & String.Join(", ", lstSQL.ToArray) & _
				" WHERE [ID] = @ID"
			' The update runs on the caller's connection without a transaction. If that connection
			' has a pending transaction, SqlClient refuses to execute the command.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Update: Error updating record in table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

	''' <summary>Update record in database</summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal intChannelID As Int32, ByVal strURL As String, ByVal intSeconds As Int32, ByVal dtLastUpdated As Nullable(Of DateTime), ByVal intOrderPosition As Int32)

		' This is the full-row update enlisted in the caller's transaction. Nothing is committed
		' here; the caller's Commit or Rollback decides the outcome.
		Try
			Dim strSQL As String
			strSQL = "UPDATE [NetDisplayURL] SET " & _
				"[ChannelID] = @ChannelID, " & _
				"[URL] = @URL, " & _
				"[Seconds] = @Seconds, " & _
				"[LastUpdated] = @LastUpdated, " & _
				"[OrderPosition] = @OrderPosition" & _
				" WHERE [ID] = @ID"
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Seconds", SqlDbType.Int).Value = intSeconds
				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.ExecuteNonQuery()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Update: Error updating record in table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

	''' <summary>Update record in database</summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		' This is the partial update inside the caller's transaction. Several calls with different
		' column sets can be committed or rolled back together by the caller.
		Dim lstSQL As New List(Of String)
		Try
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				lstSQL.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSQL As String
			strSQL = "UPDATE [NetDisplayURL] SET " & String.Join(", ", lstSQL.ToArray) & _
				" WHERE [ID] = @ID"
			' Both the connection and the transaction come from the caller. This method only
			' disposes the command it creates.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.Update: Error updating record in table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Sub

#End Region

#Region "Load DataTable"

	''' <summary>Get datarow from database</summary>
	Friend Shared Function GetDataRow() As clsDrNetDisplayURL

		' The result stays Nothing unless a row is found, so an empty table yields Nothing rather
		' than an exception.
		GetDataRow = Nothing
		Try
			Dim strSQL As String
			' There is no WHERE clause and no ORDER BY. The server may return rows in any order,
			' so which row comes first is not fixed. DBTimeStamp is selected along with the data
			' columns.
			strSQL = "SELECT " & _
				"[ID], " & _
				"[ChannelID], " & _
				"[URL], " & _
				"[Seconds], " & _
				"[LastUpdated], " & _
				"[OrderPosition], " & _
				"[DBTimeStamp] FROM [NetDisplayURL]"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' The adapter fills the table using the command's already open connection. It
					' matches result columns to the table's columns by name.
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Using dt As New clsDtNetDisplayURL
							sdaAdapter.Fill(dt)
							If dt.Rows.Count > 0 Then
								' The first row is cast to the row type of the filled table.
								' DirectCast succeeds only because the table creates its rows as
								' clsDrNetDisplayURL.
								GetDataRow = DirectCast(dt.Rows(0), clsDrNetDisplayURL)
							End If
						End Using
					End Using
				End Using
				' Close runs only on the success path. When an exception occurs, the enclosing
				' Using still disposes the connection.
				scConnection.Close()
			End Using
		Catch e As Threading.ThreadAbortException
			Throw
		Catch e As Exception
			Throw New ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & e.Message, e)
		End Try

	End Function

#End Region

End Class
