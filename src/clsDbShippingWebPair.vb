' Wraps the ShippingWebPair table in shared Insert and Update overloads. Each overload builds a
' parameterised SQL statement, binds the row's columns and runs it with a 15-second timeout. Every
' operation comes in three forms: one opens and closes its own connection from
' Settings.RmsConnectionString, one runs on the caller's already-open connection, and one also
' enlists the caller's transaction. Insert overloads without an ID let the database assign it and
' read it back with SELECT @@Identity on the same connection, while Update either rewrites every
' column or only the columns named by the passed SqlParameters. Any failure except a thread abort
' is rethrown as an ApplicationException naming the method, with the original kept as the inner
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingWebPair

#Region " Insert "

	' Inserts a new record into table "ShippingWebPair". Note: Identity column; new Identity is returned by function
	Friend Shared Function Insert( _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	) As Integer

		' Opens a private connection so that the insert and the identity read share one session
		' and nothing stays open afterwards. The caller gets back the ID the database assigned to
		' this row.
		Try
			' Values reach the statement only through named parameters, never as part of the SQL
			' text. ID is left out so that the database supplies it.
			Dim strSql As String = "INSERT INTO [ShippingWebPair] ([CarrierID], [Variable], [Value], [LastUpdated], [URL], " & _
			 "[Direction]) VALUES (@CarrierID, @Variable, @Value, @LastUpdated, @URL, @Direction)"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' SqlCommand needs an open connection when ExecuteNonQuery runs, so the connection
				' is opened before either command is built.
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					' Fifteen seconds per command. A slower statement raises a timeout
					' SqlException, which the handler below wraps.
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
					' NVarChar is given no size, so SqlClient derives the size from the length of
					' each string.
					scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
					scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

					' A missing date is sent as DBNull.Value rather than Nothing. A parameter
					' whose Value is Nothing counts as not supplied, and the statement would fail
					' instead of storing NULL.
					If Not dtLastUpdated.HasValue Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If

					scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
					scCommand.ExecuteNonQuery()
				End Using

				' @@Identity holds the last identity value produced in this connection's session,
				' so it has to run on the same connection straight after the insert.
				Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
					scCommand.CommandTimeout = 15
					' The scalar arrives as a Decimal and CInt narrows it to Integer. A NULL
					' result, meaning no identity was produced, makes CInt throw, and that error
					' is wrapped below.
					Insert = CInt(scCommand.ExecuteScalar)
				End Using

				scConnection.Close()
			End Using

		Catch tae As Threading.ThreadAbortException
			' Re-raised unchanged so that an aborting thread is not reported as a database error
			' by the general handler below.
			Throw
		Catch ex As Exception
			' Every other failure is wrapped with this method's name and the table name, and the
			' original stays available as InnerException.
			Throw New ApplicationException("clsDbShippingWebPair.Insert: Error " & _
			 "inserting record to table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Function	' Insert

	' Inserts a new record into table "ShippingWebPair". Note: non-Identity column
	Friend Shared Sub Insert( _
	 ByVal intID As Integer, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	)

		' Unlike the Function form, the ID comes from the caller and nothing is read back
		' afterwards.
		Try
			Dim strSql As String = "INSERT INTO [ShippingWebPair] ([ID], [CarrierID], [Variable], [Value], [LastUpdated], " & _
			 "[URL], [Direction]) VALUES (@ID, @CarrierID, @Variable, @Value, @LastUpdated, @URL, @Direction)"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is bound first, but SqlClient matches parameters by name, so this order
					' does not have to follow the column list in the SQL.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
					scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
					scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

					If Not dtLastUpdated.HasValue Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If

					scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Insert: Error " & _
			 "inserting record to table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Insert

	' Inserts a new record into table "ShippingWebPair". Note: Identity column; new Identity is returned by function
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	) As Integer

		' Runs on the caller's connection, which must already be open. It is neither opened nor
		' closed here, so the caller controls its lifetime and can make several calls on it.
		Try
			Dim strSql As String = "INSERT INTO [ShippingWebPair] ([CarrierID], [Variable], [Value], [LastUpdated], [URL], " & _
			 "[Direction]) VALUES (@CarrierID, @Variable, @Value, @LastUpdated, @URL, @Direction)"

			' No transaction is given to the command, so this form throws
			' InvalidOperationException if the connection has a pending local transaction. In that
			' case use the overload that takes stTransaction.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
				scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If

				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
				scCommand.ExecuteNonQuery()
			End Using

			' Reusing the caller's connection keeps the identity read in the same session as the
			' insert just above.
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
				scCommand.CommandTimeout = 15
				Insert = CInt(scCommand.ExecuteScalar)
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Insert: Error " & _
			 "inserting record to table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Function	' Insert

	' Inserts a new record into table "ShippingWebPair". Note: non-Identity column
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	)

		' Uses the same caller-owned open connection as the Function above, but with a
		' caller-chosen ID and no value read back.
		Try
			Dim strSql As String = "INSERT INTO [ShippingWebPair] ([ID], [CarrierID], [Variable], [Value], [LastUpdated], " & _
			 "[URL], [Direction]) VALUES (@ID, @CarrierID, @Variable, @Value, @LastUpdated, @URL, @Direction)"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
				scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If

				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
				' The caller's connection stays open whether this succeeds or fails, so handling
				' its state afterwards is up to the caller.
				scCommand.ExecuteNonQuery()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Insert: Error " & _
			 "inserting record to table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Insert

	' Inserts a new record into table "ShippingWebPair". Note: Identity column; new Identity is returned by function
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	) As Integer

		' Both commands are bound to stTransaction, so the new row and its identity stay inside
		' the caller's transaction. Commit and rollback are left to the caller, and a rollback
		' removes the row whose ID was returned.
		Try
			Dim strSql As String = "INSERT INTO [ShippingWebPair] ([CarrierID], [Variable], [Value], [LastUpdated], [URL], " & _
			 "[Direction]) VALUES (@CarrierID, @Variable, @Value, @LastUpdated, @URL, @Direction)"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
				scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If

				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
				scCommand.ExecuteNonQuery()
			End Using

			' The identity query needs the transaction too. A command without it, on a connection
			' with a pending transaction, throws before it runs.
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Insert = CInt(scCommand.ExecuteScalar)
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Insert: Error " & _
			 "inserting record to table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Function	' Insert

	' Inserts a new record into table "ShippingWebPair". Note: non-Identity column
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	)

		' Inserts with an explicit ID inside the caller's transaction; committing or rolling back
		' the row stays with the caller.
		Try
			Dim strSql As String = "INSERT INTO [ShippingWebPair] ([ID], [CarrierID], [Variable], [Value], [LastUpdated], " & _
			 "[URL], [Direction]) VALUES (@ID, @CarrierID, @Variable, @Value, @LastUpdated, @URL, @Direction)"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
				scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If

				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
				scCommand.ExecuteNonQuery()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Insert: Error " & _
			 "inserting record to table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Insert

#End Region

#Region " Update "

	''' <summary>
	''' Overwrites all six data columns of the row whose ID is intID, so a column that should not
	''' change must be passed with its current value. If no row matches, zero rows are affected and
	''' no error is raised, because the affected count is discarded.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	)

		Try
			Dim strSql As String = "UPDATE [ShippingWebPair] SET [CarrierID] = @CarrierID, [Variable] = @Variable, " & _
			 "[Value] = @Value, [LastUpdated] = @LastUpdated, [URL] = @URL, [Direction] = @Direction WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
					scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
					scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

					If Not dtLastUpdated.HasValue Then
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If

					scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Update: Error " & _
			 "updating record in table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Update

	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Dim lstColumnValues As New List(Of String)

		Try
			For Each spParam As SqlParameter In aspParams
				' A name without '@' would not match the placeholder written into the SQL, so it
				' is rejected before any connection opens. Because the check sits inside Try, this
				' error reaches the caller wrapped in the Update ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 spParam.ParameterName)
				End If

				' TrimStart strips the leading '@' to give the bracketed column name. The
				' placeholder keeps the full parameter name so that it binds to the same
				' SqlParameter object.
				lstColumnValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' With an empty aspParams the SET list is empty and the statement is invalid. The
			' server's error then comes back wrapped as an ApplicationException.
			Dim strSql As String = "UPDATE [ShippingWebPair] SET " & String.Join(", ", lstColumnValues.ToArray) & " WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is added separately because it is used only in the WHERE clause and
					' never comes from aspParams.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's SqlParameter objects are added as they are, keeping their types
					' and values. AddRange throws if a SqlParameter is already held by another
					' command's collection, so each call needs fresh parameter objects.
					scCommand.Parameters.AddRange(aspParams)
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Update: Error " & _
			 "updating record in table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Update

	''' <summary>
	''' Full-row update on the caller's open connection, which stays open afterwards. If that
	''' connection has a pending transaction, use the overload that takes stTransaction.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	)

		Try
			Dim strSql As String = "UPDATE [ShippingWebPair] SET [CarrierID] = @CarrierID, [Variable] = @Variable, " & _
			 "[Value] = @Value, [LastUpdated] = @LastUpdated, [URL] = @URL, [Direction] = @Direction WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
				scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If

				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
				scCommand.ExecuteNonQuery()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Update: Error " & _
			 "updating record in table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Update

	''' <summary>
	''' Partial update on the caller's open connection. It builds the SET list the same way as the
	''' ParamArray overload that opens its own connection.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Dim lstColumnValues As New List(Of String)

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 spParam.ParameterName)
				End If

				' Column names are taken straight from parameter names. Apart from the '@', each
				' name must match a ShippingWebPair column exactly, or the server rejects the
				' statement.
				lstColumnValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "UPDATE [ShippingWebPair] SET " & String.Join(", ", lstColumnValues.ToArray) & " WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Update: Error " & _
			 "updating record in table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Update

	''' <summary>
	''' Full-row update enlisted in stTransaction; the change is undone if the caller rolls back.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intCarrierID As Integer, _
	 ByVal strVariable As String, _
	 ByVal strValue As String, _
	 ByVal dtLastUpdated As DateTime?, _
	 ByVal strURL As String, _
	 ByVal intDirection As Integer _
	)

		Try
			Dim strSql As String = "UPDATE [ShippingWebPair] SET [CarrierID] = @CarrierID, [Variable] = @Variable, " & _
			 "[Value] = @Value, [LastUpdated] = @LastUpdated, [URL] = @URL, [Direction] = @Direction WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
				scCommand.Parameters.Add("@Variable", SqlDbType.NVarChar).Value = strVariable
				scCommand.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue

				If Not dtLastUpdated.HasValue Then
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If

				scCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
				scCommand.Parameters.Add("@Direction", SqlDbType.Int).Value = intDirection
				scCommand.ExecuteNonQuery()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Update: Error " & _
			 "updating record in table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Update

	''' <summary>
	''' Partial update enlisted in the caller's transaction. The order of aspParams sets the order
	''' of the SET list but not the result, since each column is assigned independently.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlParameter _
	)
		Dim lstColumnValues As New List(Of String)

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 spParam.ParameterName)
				End If

				lstColumnValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "UPDATE [ShippingWebPair] SET " & String.Join(", ", lstColumnValues.ToArray) & " WHERE [ID] = @ID"

			' Binding the command to stTransaction is required while that transaction is pending
			' on the connection; without it ExecuteNonQuery throws InvalidOperationException.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingWebPair.Update: Error " & _
			 "updating record in table ""ShippingWebPair"": " & ex.Message, ex)
		End Try

	End Sub	' Update

#End Region

End Class	' clsDbShippingWebPair
