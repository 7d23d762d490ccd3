' Wraps INSERT, UPDATE and SELECT statements on the TouchScreenKeyboard table, each issued as a
' parameterized SqlCommand with a 15-second timeout. Most operations come in three overloads: one
' opens and closes its own connection from Settings.RmsConnectionString, one runs on a connection
' the caller passes in, and one also enlists a transaction the caller passes in. Caller-supplied
' connections are never opened or closed here, so they must already be open, and committing or
' rolling back stays with the caller. Every failure other than ThreadAbortException is rethrown as
' an ApplicationException that names the method and table and keeps the original error as its
' inner exception.
Option Strict On
Option Explicit On
Option Infer Off

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient ' Add references: System.Data
Imports System.Xml.Linq ' Add references: System.Xml and System.Xml.Linq

Partial Friend NotInheritable Class clsDbTouchScreenKeyboard

	Friend Shared Function Insert(ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date)) As Integer
		Try
			Dim strSql As String = "INSERT INTO [TouchScreenKeyboard] ([Name], [LastUpdated])" & _
			 " VALUES (@Name, @LastUpdated)"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					' A missing date is sent as DBNull.Value so the column is stored as SQL NULL.
					' ADO.NET treats a parameter whose Value is Nothing as not supplied, and the
					' command would fail.
					If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
					 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					scCommand.ExecuteNonQuery()
				End Using
				' ExecuteScalar returns an Object, and Option Strict requires the explicit CInt to
				' turn it into the Integer result.
				Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
					scCommand.CommandTimeout = 15
					Insert = CInt(scCommand.ExecuteScalar)
				End Using
				scConnection.Close()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The database's own message is appended to the text and the exception is kept as
			' InnerException, so the SQL error stays available to callers.
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Insert: Error inserting record to table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same insert with a caller-chosen ID written into the [ID] column. There is no identity read
	''' and no return value, because the caller already knows the key.
	''' </summary>
	Friend Shared Sub Insert(ByVal intID As Integer, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date))
		Try
			Dim strSql As String = "INSERT INTO [TouchScreenKeyboard] ([ID], [Name], [LastUpdated])" & _
			 " VALUES (@ID, @Name, @LastUpdated)"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
					 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Insert: Error inserting record to table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Runs on the caller's open connection and leaves it open afterwards. The identity query
	''' shares that connection, so it reports the ID from this insert's session.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date)) As Integer
		Try
			Dim strSql As String = "INSERT INTO [TouchScreenKeyboard] ([Name], [LastUpdated])" & _
			 " VALUES (@Name, @LastUpdated)"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
				 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.ExecuteNonQuery()
			End Using
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
				scCommand.CommandTimeout = 15
				Insert = CInt(scCommand.ExecuteScalar)
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Insert: Error inserting record to table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Explicit-ID insert on the caller's open connection. The connection is not closed here, so
	''' the caller can go on issuing commands on it.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date))
		Try
			Dim strSql As String = "INSERT INTO [TouchScreenKeyboard] ([ID], [Name], [LastUpdated])" & _
			 " VALUES (@ID, @Name, @LastUpdated)"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
				 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Insert: Error inserting record to table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' When a connection has a pending transaction, ADO.NET requires every command on it to carry
	''' that transaction. For that reason both the insert and the identity query receive
	''' stTransaction. The row stays uncommitted until the caller commits.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date)) As Integer
		Try
			Dim strSql As String = "INSERT INTO [TouchScreenKeyboard] ([Name], [LastUpdated])" & _
			 " VALUES (@Name, @LastUpdated)"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
				 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.ExecuteNonQuery()
			End Using
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Insert = CInt(scCommand.ExecuteScalar)
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Insert: Error inserting record to table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Explicit-ID insert inside the caller's transaction. A rollback by the caller removes the row
	''' again.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date))
		Try
			Dim strSql As String = "INSERT INTO [TouchScreenKeyboard] ([ID], [Name], [LastUpdated])" & _
			 " VALUES (@ID, @Name, @LastUpdated)"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
				 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Insert: Error inserting record to table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Overwrites both Name and LastUpdated on the row whose ID matches. The affected-row count
	''' from ExecuteNonQuery is ignored, so an ID that matches nothing completes without an error.
	''' </summary>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date))
		Try
			Dim strSql As String = "UPDATE [TouchScreenKeyboard] SET [Name] = @Name, [LastUpdated] = @LastUpdated WHERE" & _
			 " [ID] = @ID"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
					 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Update: Error updating record in table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Dim stParamList As New List(Of String)
		Try
			For Each spParam As SqlParameter In aspParams
				' Every name must start with '@' so that the generated placeholder matches the
				' parameter. This exception is raised inside the Try, so the catch below wraps it
				' a second time.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' TrimStart strips every leading '@' to form the column name, so "@Name" becomes
				' "[Name] = @Name". The column name comes straight from the parameter name, inside
				' brackets.
				stParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "UPDATE [TouchScreenKeyboard] SET " & String.Join(", ", stParamList.ToArray) & _
			 " WHERE [ID] = @ID"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is added by the method itself for the WHERE clause. A caller parameter
					' also named @ID would therefore appear twice in the command.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's own SqlParameter objects are attached to this command. A
					' SqlParameter can belong to only one parameter collection at a time, so each
					' call needs fresh parameter objects.
					scCommand.Parameters.AddRange(aspParams)
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Update: Error updating record in table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Full update of Name and LastUpdated on the caller's open connection, which is left open
	''' afterwards.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date))
		Try
			Dim strSql As String = "UPDATE [TouchScreenKeyboard] SET [Name] = @Name, [LastUpdated] = @LastUpdated WHERE" & _
			 " [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
				 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Update: Error updating record in table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Partial update on the caller's open connection. The SET list is built from the parameter
	''' names in the same way as the self-connecting overload.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Dim stParamList As New List(Of String)
		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				stParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "UPDATE [TouchScreenKeyboard] SET " & String.Join(", ", stParamList.ToArray) & _
			 " WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Update: Error updating record in table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Full update enlisted in the caller's transaction. The change becomes permanent only when the
	''' caller commits.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strName As String, ByVal dtLastUpdated As Nullable(Of Date))
		Try
			Dim strSql As String = "UPDATE [TouchScreenKeyboard] SET [Name] = @Name, [LastUpdated] = @LastUpdated WHERE" & _
			 " [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				If Not dtLastUpdated.HasValue Then scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value _
				 Else scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Update: Error updating record in table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Partial update enlisted in the caller's transaction. It applies the same '@' check and
	''' column-name derivation as the other partial updates.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Dim stParamList As New List(Of String)
		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				stParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "UPDATE [TouchScreenKeyboard] SET " & String.Join(", ", stParamList.ToArray) & _
			 " WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.Update: Error updating record in table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Selects every row of the table into the typed clsDtTouchScreenKeyboard and returns the first
	''' one cast to clsDrTouchScreenKeyboard. It returns Nothing when the table is empty. There is
	''' no ORDER BY, so which row comes first depends on the order the server returns.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrTouchScreenKeyboard
		GetDataRow = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Using dtDatatable As New clsDtTouchScreenKeyboard
							sdaAdapter.Fill(dtDatatable)
							' The DirectCast relies on the typed table creating
							' clsDrTouchScreenKeyboard rows when the adapter fills it.
							If dtDatatable.Rows.Count > 0 Then GetDataRow = DirectCast(dtDatatable.Rows(0), clsDrTouchScreenKeyboard)
						End Using
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same read, but each parameter becomes an equality filter on the column named after it, and
	''' the filters are combined with AND. With no parameters, no WHERE clause is added and this
	''' behaves like the parameterless overload.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrTouchScreenKeyboard
		GetDataRow = Nothing
		Try
			Dim stWhereClause As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim('@') removes '@' from both ends of the name. For example, "@Name" becomes
				' the condition "[Name] = @Name".
				stWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' For example, parameters @ID and @Name give "... FROM [TouchScreenKeyboard] WHERE
			' [ID] = @ID AND [Name] = @Name".
			If stWhereClause.Count > 0 Then strSql &= " WHERE " & Join(stWhereClause.ToArray, " AND ")
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The filter parameters are attached directly to this command, so the same
					' objects cannot be reused in another command's collection.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Using dtDatatable As New clsDtTouchScreenKeyboard
							sdaAdapter.Fill(dtDatatable)
							' Only the first matching row is returned. Any further matches are
							' loaded into the table but then discarded.
							If dtDatatable.Rows.Count > 0 Then GetDataRow = DirectCast(dtDatatable.Rows(0), clsDrTouchScreenKeyboard)
						End Using
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
		End Try
	End Function

End Class
