Option Explicit On
Option Strict On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbTaskpad

#Region "Insert"

	''' <summary>
	''' Insert a record to table "Taskpad".
	''' </summary>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	''' <returns>The Identity value of the inserted record.</returns>
	Friend Shared Function Insert( _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 ) As Integer

		Try

			' The SQL names only the three value columns, so the new row's ID comes from the
			' table's identity.
			Const strSQL As String = "INSERT INTO [Taskpad] ([TaskpadName], [Layout], [HQID]) VALUES (@TaskpadName, @Layout, @HQID)"

			' This overload opens and closes its own connection from Settings.RmsConnectionString,
			' so nothing here joins a caller's transaction.
			Using cnInsert As New SqlConnection(Settings.RmsConnectionString)

				cnInsert.Open()
				Using cmInsert As New SqlCommand(strSQL, cnInsert)
					cmInsert.CommandTimeout = 15
					' strTaskpadName is passed as it is. No length is given for the NVarChar, so
					' SqlClient sizes it from the value.
					cmInsert.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
					' A Nothing Integer? is sent as DBNull.Value, because a parameter whose Value
					' is Nothing is treated as not supplied rather than as SQL NULL.
					If intLayout.HasValue = False Then
						cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
					Else
						cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
					End If
					If intHQID.HasValue = False Then
						cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
					Else
						cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
					End If
					' The identity must be read on this same open connection. @@Identity is scoped
					' to the session, so a new connection would not see this insert.
					cmInsert.ExecuteNonQuery()
				End Using

				' get inserted ID
				Using cmDetIdent As New SqlCommand("SELECT @@Identity", cnInsert)
					cmDetIdent.CommandTimeout = 15
					' @@Identity comes back as a numeric, and CInt narrows it to Integer. If it is
					' NULL, CInt fails and the error reaches the caller wrapped below.
					Insert = CInt(cmDetIdent.ExecuteScalar())
				End Using

				cnInsert.Close()

			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			' Every other failure, including timeouts and constraint errors, is wrapped with the
			' method name. The original stays as InnerException.
			Throw New ApplicationException("clsDbTaskpad.Insert: Error inserting record to table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Function

	''' <summary>
	''' Insert a record to table "Taskpad".
	''' </summary>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	Friend Shared Sub Insert( _
	 ByVal intID As Integer, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 )

		Try

			' The caller supplies ID, so no identity is read back and the method returns nothing.
			Const strSQL As String = "INSERT INTO [Taskpad] ([ID], [TaskpadName], [Layout], [HQID]) VALUES (@ID, @TaskpadName, @Layout, @HQID)"

			Using cnInsert As New SqlConnection(Settings.RmsConnectionString)

				cnInsert.Open()
				Using cmInsert As New SqlCommand(strSQL, cnInsert)
					cmInsert.CommandTimeout = 15
					cmInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmInsert.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
					If intLayout.HasValue = False Then
						cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
					Else
						cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
					End If
					If intHQID.HasValue = False Then
						cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
					Else
						cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
					End If
					cmInsert.ExecuteNonQuery()
				End Using

				cnInsert.Close()

			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Insert: Error inserting record to table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

	''' <summary>
	''' Insert a record to table "Taskpad".
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	''' <returns>The Identity value of the inserted record.</returns>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 ) As Integer

		' The caller owns scConnection: it must already be open, and it is left open here.
		Try

			' Same statement as the first overload, but run on the caller's connection.
			Const strSQL As String = "INSERT INTO [Taskpad] ([TaskpadName], [Layout], [HQID]) VALUES (@TaskpadName, @Layout, @HQID)"

			' No transaction is attached. If scConnection has a pending SqlTransaction, SqlClient
			' refuses to run this command, so use the transaction overload instead.
			Using cmInsert As New SqlCommand(strSQL, scConnection)
				cmInsert.CommandTimeout = 15
				cmInsert.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
				If intLayout.HasValue = False Then
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
				End If
				If intHQID.HasValue = False Then
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
				End If
				cmInsert.ExecuteNonQuery()
			End Using

			' get inserted ID
			Using cmDetIdent As New SqlCommand("SELECT @@Identity", scConnection)
				cmDetIdent.CommandTimeout = 15
				Insert = CInt(cmDetIdent.ExecuteScalar())
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Insert: Error inserting record to table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Function

	''' <summary>
	''' Insert a record to table "Taskpad".
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 )

		Try

			' Explicit-ID insert on the caller's open connection, which is not closed here.
			Const strSQL As String = "INSERT INTO [Taskpad] ([ID], [TaskpadName], [Layout], [HQID]) VALUES (@ID, @TaskpadName, @Layout, @HQID)"

			Using cmInsert As New SqlCommand(strSQL, scConnection)
				cmInsert.CommandTimeout = 15
				cmInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmInsert.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
				If intLayout.HasValue = False Then
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
				End If
				If intHQID.HasValue = False Then
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
				End If
				cmInsert.ExecuteNonQuery()
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Insert: Error inserting record to table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

	''' <summary>
	''' Insert a record to table "Taskpad".
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="stTransaction">A SQL transaction to use for database access.</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	''' <returns>The Identity value of the inserted record.</returns>
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 ) As Integer

		' The caller owns both scConnection and stTransaction. Commit or rollback is left to the
		' caller, so this row is not durable until the caller commits.
		Try

			Const strSQL As String = "INSERT INTO [Taskpad] ([TaskpadName], [Layout], [HQID]) VALUES (@TaskpadName, @Layout, @HQID)"

			' The transaction must be set on every command run on a connection that has one
			' pending, including the identity read below.
			Using cmInsert As New SqlCommand(strSQL, scConnection, stTransaction)
				cmInsert.CommandTimeout = 15
				cmInsert.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
				If intLayout.HasValue = False Then
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
				End If
				If intHQID.HasValue = False Then
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
				End If
				cmInsert.ExecuteNonQuery()
			End Using

			' get inserted ID
			Using cmDetIdent As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				cmDetIdent.CommandTimeout = 15
				Insert = CInt(cmDetIdent.ExecuteScalar())
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Insert: Error inserting record to table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Function

	''' <summary>
	''' Insert a record to table "Taskpad".
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="stTransaction">A SQL transaction to use for database access.</param>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 )

		Try

			' Explicit-ID insert enlisted in the caller's transaction. Nothing is committed here.
			Const strSQL As String = "INSERT INTO [Taskpad] ([ID], [TaskpadName], [Layout], [HQID]) VALUES (@ID, @TaskpadName, @Layout, @HQID)"

			Using cmInsert As New SqlCommand(strSQL, scConnection, stTransaction)
				cmInsert.CommandTimeout = 15
				cmInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmInsert.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
				If intLayout.HasValue = False Then
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
				End If
				If intHQID.HasValue = False Then
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmInsert.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
				End If
				cmInsert.ExecuteNonQuery()
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Insert: Error inserting record to table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

#End Region

#Region "Update"

	''' <summary>
	''' Update a record in table "Taskpad" using the record ID.
	''' </summary>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 )

		Try

			' Every column is written. A Nothing Layout or HQID sets that column to NULL rather
			' than leaving it unchanged.
			Const strSQL As String = "UPDATE [Taskpad] SET [TaskpadName] = @TaskpadName, [Layout] = @Layout, " & _
			 "[HQID] = @HQID WHERE [ID] = @ID"

			Using cnUpdate As New SqlConnection(Settings.RmsConnectionString)

				cnUpdate.Open()

				Using cmUpdate As New SqlCommand(strSQL, cnUpdate)
					cmUpdate.CommandTimeout = 15
					cmUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmUpdate.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
					If intLayout.HasValue = False Then
						cmUpdate.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
					Else
						cmUpdate.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
					End If
					If intHQID.HasValue = False Then
						cmUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
					Else
						cmUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
					End If
					' The number of affected rows is not checked, so an ID with no matching row
					' completes without error.
					cmUpdate.ExecuteNonQuery()
				End Using

				cnUpdate.Close()

			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Update: Error updating record in table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

	''' <summary>
	''' Update a record in table "Taskpad" using the record ID.
	''' </summary>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="aspParams">An array of column parameters.</param>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Builds one SET clause per parameter, so only the columns the caller passes are changed.
		Dim alSetStatements As New List(Of String)

		Try

			' validate param array
			For Each spParam As SqlParameter In aspParams
				' The column name is taken from the parameter name, so every parameter must be
				' named after a real Taskpad column, with a leading '@'.
				If spParam.ParameterName.StartsWith("@") = False Then
					' This is thrown inside the Try, so the caller receives it wrapped again in
					' the Update error below.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, a parameter "@HQID" becomes "[HQID] = @HQID". TrimStart removes
				' every leading '@', not just one.
				alSetStatements.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			' At least one parameter is needed for the SET list to name a column.
			Dim strSQL As String = "UPDATE [Taskpad] SET " & _
			 String.Join(", ", alSetStatements.ToArray) & _
			 " WHERE [ID] = @ID"

			Using cnUpdate As New SqlConnection(Settings.RmsConnectionString)

				cnUpdate.Open()

				Using cmUpdate As New SqlCommand(strSQL, cnUpdate)
					cmUpdate.CommandTimeout = 15
					' @ID is added first, and the caller's parameters follow. The caller's names
					' are matched to the SQL by name, not by position.
					cmUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The SqlParameter objects themselves are added to this command's collection.
					cmUpdate.Parameters.AddRange(aspParams)
					cmUpdate.ExecuteNonQuery()
				End Using

				cnUpdate.Close()

			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Update: Error updating record in table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

	''' <summary>
	''' Update a record in table "Taskpad" using the record ID.
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 )

		' The caller owns scConnection: it must be open, and it stays open.
		Try

			' Full-row update with the same NULL handling as the overload that opens its own
			' connection.
			Const strSQL As String = "UPDATE [Taskpad] SET [TaskpadName] = @TaskpadName, [Layout] = @Layout, " & _
			 "[HQID] = @HQID WHERE [ID] = @ID"

			Using cmUpdate As New SqlCommand(strSQL, scConnection)
				cmUpdate.CommandTimeout = 15
				cmUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmUpdate.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
				If intLayout.HasValue = False Then
					cmUpdate.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
				End If
				If intHQID.HasValue = False Then
					cmUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
				End If
				cmUpdate.ExecuteNonQuery()
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Update: Error updating record in table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

	''' <summary>
	''' Update a record in table "Taskpad" using the record ID.
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="aspParams">An array of column parameters.</param>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Same column-from-parameter-name scheme as the overload that opens its own connection,
		' run on the caller's open connection.
		Dim alSetStatements As New List(Of String)

		Try

			' validate param array
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, "@Layout" becomes "[Layout] = @Layout".
				alSetStatements.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			Dim strSQL As String = "UPDATE [Taskpad] SET " & _
			 String.Join(", ", alSetStatements.ToArray) & _
			 " WHERE [ID] = @ID"

			' No transaction is attached, so scConnection must not have one pending.
			Using cmUpdate As New SqlCommand(strSQL, scConnection)
				cmUpdate.CommandTimeout = 15
				cmUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmUpdate.Parameters.AddRange(aspParams)
				cmUpdate.ExecuteNonQuery()
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Update: Error updating record in table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

	''' <summary>
	''' Update a record in table "Taskpad" using the record ID.
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="stTransaction">A SQL transaction to use for database access.</param>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="strTaskpadName">Value for column "TaskpadName".</param>
	''' <param name="intLayout">Value for column "Layout".</param>
	''' <param name="intHQID">Value for column "HQID".</param>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal strTaskpadName As String, _
	 ByVal intLayout As Integer?, _
	 ByVal intHQID As Integer? _
	 )

		' The full-row update joins the caller's transaction, and the caller commits or rolls
		' back.
		Try

			Const strSQL As String = "UPDATE [Taskpad] SET [TaskpadName] = @TaskpadName, [Layout] = @Layout, " & _
			 "[HQID] = @HQID WHERE [ID] = @ID"

			Using cmUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
				cmUpdate.CommandTimeout = 15
				cmUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmUpdate.Parameters.Add("@TaskpadName", SqlDbType.NVarChar).Value = strTaskpadName
				If intLayout.HasValue = False Then
					cmUpdate.Parameters.Add("@Layout", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@Layout", SqlDbType.Int).Value = intLayout.Value
				End If
				If intHQID.HasValue = False Then
					cmUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID.Value
				End If
				cmUpdate.ExecuteNonQuery()
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Update: Error updating record in table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

	''' <summary>
	''' Update a record in table "Taskpad" using the record ID.
	''' </summary>
	''' <param name="scConnection">A SQL connection to use for database access.</param>
	''' <param name="stTransaction">A SQL transaction to use for database access.</param>
	''' <param name="intID">Value for column "ID".</param>
	''' <param name="aspParams">An array of column parameters.</param>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 )

		' Same column-from-parameter-name scheme, enlisted in the caller's transaction.
		Dim alSetStatements As New List(Of String)

		Try

			' validate param array
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				alSetStatements.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			Dim strSQL As String = "UPDATE [Taskpad] SET " & _
			 String.Join(", ", alSetStatements.ToArray) & _
			 " WHERE [ID] = @ID"

			' The transaction is passed to the command because SqlClient requires it while one is
			' pending on the connection.
			Using cmUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
				cmUpdate.CommandTimeout = 15
				cmUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmUpdate.Parameters.AddRange(aspParams)
				cmUpdate.ExecuteNonQuery()
			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.Update: Error updating record in table ""Taskpad"": " & erEx.Message, erEx)
		End Try

	End Sub

#End Region

#Region "Get one row from database"

	''' <summary>
	''' Get a record from table "Taskpad" as a <see cref="clsDrTaskpad"/> object.
	''' </summary>
	''' <returns>A <see cref="clsDrTaskpad"/> object populated with data retrieved from the database.</returns>
	Friend Shared Function GetDataRow() As clsDrTaskpad

		Dim drTaskpad As clsDrTaskpad = Nothing

		Try

			' The SELECT has no WHERE clause, so the whole table is read into memory before one
			' row is kept.
			Const strSQL As String = "SELECT [ID], " & _
			 "[TaskpadName], " & _
			 "[Layout], " & _
			 "[HQID], " & _
			 "[DBTimeStamp] " & _
			 "FROM [Taskpad]"

			Using cnSelect As New SqlConnection(Settings.RmsConnectionString)

				cnSelect.Open()
				Using cmSelect As New SqlCommand(strSQL, cnSelect)
					' 15 seconds also bounds the Fill, since the adapter runs this command.
					cmSelect.CommandTimeout = 15
					Using daMain As New SqlDataAdapter(cmSelect)
						Using dtTaskpad As New clsDtTaskpad
							' Fill opens no connection of its own here because cnSelect is already
							' open.
							daMain.Fill(dtTaskpad)
							' An empty table leaves drTaskpad as Nothing.
							If dtTaskpad.Rows.Count > 0 Then
								' The cast relies on clsDtTaskpad creating its rows as
								' clsDrTaskpad.
								drTaskpad = DirectCast(dtTaskpad.Rows(0), clsDrTaskpad)
							End If
						End Using
					End Using
				End Using
				cnSelect.Close()

			End Using

		Catch erEx As System.Threading.ThreadAbortException
			Throw
		Catch erEx As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & erEx.Message, erEx)
		End Try

		Return drTaskpad

	End Function


#End Region

End Class
