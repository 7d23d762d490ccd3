' Writes rows of the TouchScreenKeyboardEntry table in SQL Server through parameterized INSERT and
' UPDATE commands, in overloads that differ in who owns the connection and the transaction. The
' connection-string forms open and close their own connection from Settings.RmsConnectionString;
' the forms that take a SqlConnection expect it already open and leave it open, and the forms that
' also take a SqlTransaction enlist every command in it. Insert functions that leave out an ID
' read the generated identity back with SELECT @@Identity on the same connection, while the Insert
' subs take the ID from the caller. Update either overwrites every column of the row with the
' given ID or builds its SET list from the names of caller-supplied SqlParameter objects. Every
' other failure except ThreadAbortException is rethrown as an ApplicationException that names the
' method and keeps the original exception as its inner exception.
Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry

#Region "Insert Method"
	''' <summary>
	''' Inserts a record into the "TouchScreenKeyboardEntry" table.
	''' </summary>
	''' <returns>A integer value indicating the newly created record's identity value.</returns>
	Friend Shared Function Insert( _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer) As Integer

		' Opening, binding and executing all fall inside this Try, so any of them failing reaches
		' the Catch blocks below and callers see one exception type.
		Try

			' The column list leaves out [ID], so the database supplies that value; the values are
			' bound by parameter name, so the order of the Parameters.Add calls below need not
			' match the VALUES list.
			Const strSQL As String = "INSERT INTO [TouchScreenKeyboardEntry] ([TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [Style]) VALUES (@TouchScreenKeyboardID, @OrderPosition, @KeyCode, @Caption, @Color, @ColorDown, @Picture, @LastUpdated, @Style)"

			' The connection is created and disposed in this method, so it lives only for this one
			' insert and the identity read-back that follows it.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					' The timeout is in seconds and belongs to this command only; the identity
					' query below sets its own.
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
					scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
					scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
					' NVarChar is given no explicit size, so the client sizes the parameter from
					' the length of the string passed in.
					scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
					scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
					scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
					' A Nothing array becomes DBNull so the column is stored as NULL; a parameter
					' whose Value is left null is not sent at all, and the statement would fail
					' for a missing parameter.
					If abytPicture Is Nothing Then
						scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
					End If
					' An empty nullable Date becomes DBNull; otherwise the boxed Date inside it is
					' sent as a SQL datetime.
					If dtLastUpdated Is Nothing Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
					' The insert has to complete on this same open connection before the identity
					' is read, because @@Identity reports the last identity value generated on the
					' current connection.
					scCommand.ExecuteNonQuery()
				End Using

				' return the newly created record's identity value.

				Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
					scCommand.CommandTimeout = 15
					' @@Identity comes back as a decimal, so CInt narrows it; a new row given
					' identity 42 yields decimal 42 and the function returns 42. If no identity
					' was generated the result is DBNull, CInt throws, and the Catch below wraps
					' that error.
					Insert = CInt(scCommand.ExecuteScalar)
				End Using

				' This closes the connection on the success path; if anything above throws, End
				' Using still disposes and closes it.
				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not hidden inside an ApplicationException.
			Throw

		Catch ex As Exception
			' The wrapper copies the original message into its own and keeps the original as
			' InnerException, so the database error text reaches callers that log only Message.
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Insert: Error inserting record to table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Inserts a record into the "TouchScreenKeyboardEntry" table.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal intID As Integer, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer)

		Try

			' Here [ID] is in the column list, so the row takes the caller's intID and nothing is
			' read back afterwards.
			Const strSQL As String = "INSERT INTO [TouchScreenKeyboardEntry] ([ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [Style]) VALUES (@ID, @TouchScreenKeyboardID, @OrderPosition, @KeyCode, @Caption, @Color, @ColorDown, @Picture, @LastUpdated, @Style)"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is bound like any other column value, so an ID the table refuses comes
					' back as the wrapped ApplicationException rather than a SqlException.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
					scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
					scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
					scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
					scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
					scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
					If abytPicture Is Nothing Then
						scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
					End If
					If dtLastUpdated Is Nothing Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
					scCommand.ExecuteNonQuery()
				End Using

				' Closed on success; on failure End Using disposes the connection instead.
				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Insert: Error inserting record to table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Inserts a record into the "TouchScreenKeyboardEntry" table.
	''' </summary>
	''' <returns>A integer value indicating the newly created record's identity value.</returns>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer) As Integer

		Try

			' This is the same statement as the first overload, but it runs on the caller's
			' connection, which must already be open; this method never opens, closes or disposes
			' it.
			Const strSQL As String = "INSERT INTO [TouchScreenKeyboardEntry] ([TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [Style]) VALUES (@TouchScreenKeyboardID, @OrderPosition, @KeyCode, @Caption, @Color, @ColorDown, @Picture, @LastUpdated, @Style)"
			' Only the commands are disposed here; the connection outlives the call so the caller
			' can run further statements on it.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
				scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
				scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
				scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
				If abytPicture Is Nothing Then
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
				End If
				If dtLastUpdated Is Nothing Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
				scCommand.ExecuteNonQuery()
			End Using

			' return the newly created record's identity value.

			Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				' The identity query runs on the same caller-owned connection as the insert, since
				' @@Identity is tracked per connection.
				scCommand.CommandTimeout = 15
				' Same decimal-to-Integer conversion as the first overload, with the same DBNull
				' failure when no identity was produced.
				Insert = CInt(scCommand.ExecuteScalar)
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The caller's connection is left open and in whatever state the failed command left
			' it.
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Insert: Error inserting record to table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Inserts a record into the "TouchScreenKeyboardEntry" table.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer)

		Try

			' This form takes an explicit ID on a caller-owned open connection; no identity is
			' read back.
			Const strSQL As String = "INSERT INTO [TouchScreenKeyboardEntry] ([ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [Style]) VALUES (@ID, @TouchScreenKeyboardID, @OrderPosition, @KeyCode, @Caption, @Color, @ColorDown, @Picture, @LastUpdated, @Style)"
			' No transaction is attached, so if the caller has begun a SqlTransaction on this
			' connection, SqlClient refuses to execute the command; the transaction overloads
			' cover that case.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
				scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
				scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
				scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
				If abytPicture Is Nothing Then
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
				End If
				If dtLastUpdated Is Nothing Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Nothing is undone on failure; any earlier work the caller did on this connection is
			' unaffected by this Catch.
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Insert: Error inserting record to table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Inserts a record into the "TouchScreenKeyboardEntry" table.
	''' </summary>
	''' <returns>A integer value indicating the newly created record's identity value.</returns>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer) As Integer

		Try

			' This is the same insert again, now run inside the caller's transaction on the
			' caller's open connection.
			Const strSQL As String = "INSERT INTO [TouchScreenKeyboardEntry] ([TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [Style]) VALUES (@TouchScreenKeyboardID, @OrderPosition, @KeyCode, @Caption, @Color, @ColorDown, @Picture, @LastUpdated, @Style)"

			' Passing stTransaction enlists the command, which SqlClient requires whenever the
			' connection has a pending local transaction; the new row stays uncommitted until the
			' caller commits.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
				scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
				scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
				scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
				If abytPicture Is Nothing Then
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
				End If
				If dtLastUpdated Is Nothing Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
				scCommand.ExecuteNonQuery()
			End Using

			' return the newly created record's identity value.

			Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' The identity query is enlisted in the same transaction; without it SqlClient
				' would reject the command on a connection with a pending transaction.
				scCommand.CommandTimeout = 15
				' If the caller later rolls back, the returned ID refers to a row that no longer
				' exists.
				Insert = CInt(scCommand.ExecuteScalar)
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Wrapping the error neither commits nor rolls back; the fate of the transaction stays
			' with the caller.
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Insert: Error inserting record to table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Inserts a record into the "TouchScreenKeyboardEntry" table.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer)

		Try

			' Explicit ID, caller's connection and caller's transaction; nothing is committed or
			' read back here.
			Const strSQL As String = "INSERT INTO [TouchScreenKeyboardEntry] ([ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [Style]) VALUES (@ID, @TouchScreenKeyboardID, @OrderPosition, @KeyCode, @Caption, @Color, @ColorDown, @Picture, @LastUpdated, @Style)"
			' The transaction must belong to scConnection, since SqlClient checks that a command's
			' transaction and connection match before executing.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
				scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
				scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
				scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
				If abytPicture Is Nothing Then
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
				End If
				If dtLastUpdated Is Nothing Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Insert: Error inserting record to table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Sub

#End Region

#Region "Update Method"

	''' <summary>
	''' Updates a record in the "TouchScreenKeyboardEntry" table.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer)

		Try

			' Every column except [ID] is overwritten; [ID] only selects the row, so an ID that
			' matches nothing updates zero rows without raising an error.
			Const strSQL As String = "UPDATE [TouchScreenKeyboardEntry] SET [TouchScreenKeyboardID] = @TouchScreenKeyboardID, [OrderPosition] = @OrderPosition, [KeyCode] = @KeyCode, [Caption] = @Caption, [Color] = @Color, [ColorDown] = @ColorDown, [Picture] = @Picture, [LastUpdated] = @LastUpdated, [Style] = @Style WHERE [ID] = @ID"

			' The connection is opened for this single update and released when the Using block
			' ends.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
					scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
					scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
					scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
					scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
					scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
					If abytPicture Is Nothing Then
						scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
					End If
					If dtLastUpdated Is Nothing Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
					' The affected-row count returned by ExecuteNonQuery is not kept, so callers
					' cannot tell an updated row from an ID that matched nothing.
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Update: Error updating record in table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Updates a record in the "TouchScreenKeyboardEntry" table.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try
			' One SET clause is built per supplied parameter, and each clause takes its column
			' name from that parameter's name.
			Dim lstSpClauseParams As New List(Of String)

			For Each spParam As SqlClient.SqlParameter In aspParams
				' A name without the leading '@' is rejected before any SQL is built, because the
				' name serves both as the column name and as the placeholder.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example @Caption becomes [Caption] = @Caption; TrimStart removes every
				' leading '@', so the bracketed column name is the parameter name with those
				' characters stripped.
				lstSpClauseParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' With parameters @Caption and @Color this yields UPDATE [TouchScreenKeyboardEntry]
			' SET [Caption] = @Caption, [Color] = @Color WHERE [ID] = @ID. An empty array leaves
			' nothing between SET and WHERE, which the server rejects, and that error comes back
			' wrapped.
			Dim strSQL As String = "UPDATE [TouchScreenKeyboardEntry] SET " & String.Join(", ", lstSpClauseParams.ToArray) & " WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is always added by this method, so the WHERE clause has its value
					' whichever columns the caller passes.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's SqlParameter objects are attached as given, so their types,
					' sizes and values, including DBNull for a NULL column, are whatever the
					' caller set; a SqlParameter can belong to only one command's collection at a
					' time.
					scCommand.Parameters.AddRange(aspParams)
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Errors from building the clause, such as a name missing its '@', go through the same
			' wrapping as database errors.
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Update: Error updating record in table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Updates a record in the "TouchScreenKeyboardEntry" table.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intTouchScreenKeyboardID As Integer, _
	 ByVal intOrderPosition As Integer, _
	 ByVal intKeyCode As Integer, _
	 ByVal strCaption As String, _
	 ByVal intColor As Integer, _
	 ByVal intColorDown As Integer, _
	 ByVal abytPicture As Byte(), _
	 ByVal dtLastUpdated As Date?, _
	 ByVal intStyle As Integer)

		Try

			' Full-column update on the caller's open connection with no transaction attached, so
			' it works only when that connection has no pending local transaction.
			Const strSQL As String = "UPDATE [TouchScreenKeyboardEntry] SET [TouchScreenKeyboardID] = @TouchScreenKeyboardID, [OrderPosition] = @OrderPosition, [KeyCode] = @KeyCode, [Caption] = @Caption, [Color] = @Color, [ColorDown] = @ColorDown, [Picture] = @Picture, [LastUpdated] = @LastUpdated, [Style] = @Style WHERE [ID] = @ID"
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' Same binding as the connection-string Update: NULL handling for the picture and
				' date, and the ID only in the WHERE clause.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@TouchScreenKeyboardID", SqlDbType.Int).Value = intTouchScreenKeyboardID
				scCommand.Parameters.Add("@OrderPosition", SqlDbType.Int).Value = intOrderPosition
				scCommand.Parameters.Add("@KeyCode", SqlDbType.Int).Value = intKeyCode
				scCommand.Parameters.Add("@Caption", SqlDbType.NVarChar).Value = strCaption
				scCommand.Parameters.Add("@Color", SqlDbType.Int).Value = intColor
				scCommand.Parameters.Add("@ColorDown", SqlDbType.Int).Value = intColorDown
				If abytPicture Is Nothing Then
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Picture", SqlDbType.Image).Value = abytPicture
				End If
				If dtLastUpdated Is Nothing Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				scCommand.Parameters.Add("@Style", SqlDbType.Int).Value = intStyle
				' Runs and returns without closing anything; the connection stays with the caller.
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Update: Error updating record in table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Updates a record in the "TouchScreenKeyboardEntry" table.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Try
			Dim lstSpClauseParams As New List(Of String)

			For Each spParam As SqlClient.SqlParameter In aspParams
				' The same '@' check as the connection-string form, applied before any SQL is
				' built.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Same name-to-column mapping as above: a parameter @Style produces [Style] =
				' @Style.
				lstSpClauseParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' The SET list keeps the order in which the caller passed the parameters; an empty
			' array again leaves nothing between SET and WHERE.
			Dim strSQL As String = "UPDATE [TouchScreenKeyboardEntry] SET " & String.Join(", ", lstSpClauseParams.ToArray) & " WHERE [ID] = @ID"

			' No transaction argument is taken here, so this form fails on a connection that has a
			' pending local transaction.
			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's parameters are attached after @ID, and their values are sent
				' exactly as the caller set them.
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Both clause-building errors and execution errors end up here, and the caller's
			' connection is left open.
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.Update: Error updating record in table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)

		End Try
	End Sub

#End Region

End Class
