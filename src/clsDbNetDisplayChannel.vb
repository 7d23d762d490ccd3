' Reads and writes the [NetDisplayChannel] table: rows are inserted with a server-generated or a
' supplied ID, updated by ID, and read back as a typed row. Most operations come in three forms.
' One opens and closes its own connection from Settings.RmsConnectionString, one runs on a
' connection the caller supplies, and one also enlists in the caller's transaction.
' Identity-returning inserts run the INSERT and then SELECT @@Identity as two commands on the same
' connection, so both share one session. Failures are rethrown as ApplicationException with the
' method and table in the message and the original as inner exception, except
' ThreadAbortException, which passes through unwrapped.
Option Explicit On 

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNetDisplayChannel

	Friend Shared Function Insert( _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	) As Integer

		' [ID] is left out of the column list so that the table's identity column assigns it.
		Const strSQL As String = _
			"INSERT INTO [NetDisplayChannel] ([Name], [ShowCurrentItem], [LastUpdated]) " & _
			"VALUES (@Name, @ShowCurrentItem, @LastUpdated)"
		
		Try
			' The connection exists only inside this Using block, so the INSERT and the identity
			' query run in one session and nothing else uses that session in between.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
					' An empty Nullable is sent as DBNull.Value so that [LastUpdated] is stored as
					' SQL NULL. Any value present is sent as a DateTime parameter.
					If Not dtLastUpdated.HasValue Then
						cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					cm.ExecuteNonQuery()
				End Using
				' This has to run on cn, the same connection as the INSERT. On a new connection
				' @@Identity would not reflect this insert.
				Using cm As New SqlClient.SqlCommand("SELECT @@Identity", cn)
					cm.CommandTimeout = 15
					' @@Identity comes back as a numeric value, and CInt narrows it to Integer. If
					' no identity value exists in the session, ExecuteScalar yields DBNull, CInt
					' throws, and the error is reported through the wrapping catch below.
					Insert = CInt(cm.ExecuteScalar)
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' ThreadAbortException is rethrown unchanged, so aborts are not disguised as
			' ApplicationException by the general handler that follows.
			Throw
		Catch ex As Exception
			' Any other failure, including open, parameter or SQL errors, is wrapped. The message
			' names the method and table, and the original exception is kept as InnerException.
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Insert: Error inserting record to table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Function

	''' <summary>
	''' Inserts a row with a caller-chosen ID on its own connection and returns nothing, because the
	''' caller already knows the key.
	''' </summary>
	Friend Shared Sub Insert( _
		ByVal intID As Integer, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	)

		' IDENTITY_INSERT is a per-session setting and is needed to write an explicit value into
		' an identity column. Switching it ON and OFF in the same batch limits it to this one
		' insert on this private connection.
		Const strSQL As String = _
			"SET IDENTITY_INSERT [NetDisplayChannel] ON; " & _
			"INSERT INTO [NetDisplayChannel] ([ID], [Name], [ShowCurrentItem], [LastUpdated]) " & _
			"VALUES (@ID, @Name, @ShowCurrentItem, @LastUpdated); " & _
			"SET IDENTITY_INSERT [NetDisplayChannel] OFF"
		
		Try
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
					If Not dtLastUpdated.HasValue Then
						cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					cm.ExecuteNonQuery()
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Insert: Error inserting record to table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Same as the identity-returning insert, but it runs on the caller's connection. That
	''' connection must already be open, and it is left open here.
	''' </summary>
	Friend Shared Function Insert( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	) As Integer

		Const strSQL As String = _
			"INSERT INTO [NetDisplayChannel] ([Name], [ShowCurrentItem], [LastUpdated]) " & _
			"VALUES (@Name, @ShowCurrentItem, @LastUpdated)"
		
		Try
			Using cm As New SqlCommand(strSQL, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
				If Not dtLastUpdated.HasValue Then
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				cm.ExecuteNonQuery()
			End Using
			' The identity query reuses scConnection so that @@Identity sees the INSERT just
			' executed in that session.
			Using cm As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				cm.CommandTimeout = 15
				Insert = CInt(cm.ExecuteScalar)
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Insert: Error inserting record to table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Function

	''' <summary>
	''' Explicit-ID insert on the caller's connection. Unlike the own-connection form, this batch
	''' does not switch IDENTITY_INSERT. If [ID] is an identity column, the caller's session must
	''' already have IDENTITY_INSERT ON for [NetDisplayChannel].
	''' </summary>
	Friend Shared Sub Insert( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intID As Integer, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	)

		Const strSQL As String = _
			"INSERT INTO [NetDisplayChannel] ([ID], [Name], [ShowCurrentItem], [LastUpdated]) " & _
			"VALUES (@ID, @Name, @ShowCurrentItem, @LastUpdated)"
		
		Try
			Using cm As New SqlCommand(strSQL, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
				If Not dtLastUpdated.HasValue Then
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Insert: Error inserting record to table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Identity-returning insert inside the caller's transaction. SqlClient refuses to run a
	''' command on a connection with a pending local transaction unless the command is given that
	''' transaction, so both commands receive stTransaction.
	''' </summary>
	Friend Shared Function Insert( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal stTransaction As SqlClient.SqlTransaction, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	) As Integer

		Const strSQL As String = _
			"INSERT INTO [NetDisplayChannel] ([Name], [ShowCurrentItem], [LastUpdated]) " & _
			"VALUES (@Name, @ShowCurrentItem, @LastUpdated)"
		
		Try
			Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
				If Not dtLastUpdated.HasValue Then
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				cm.ExecuteNonQuery()
			End Using
			' The identity query runs in the same transaction and session as the INSERT, so it
			' returns the ID of the row that is not yet committed. That ID is useless if the
			' caller later rolls back.
			Using cm As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				cm.CommandTimeout = 15
				Insert = CInt(cm.ExecuteScalar)
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Insert: Error inserting record to table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Function

	''' <summary>
	''' Explicit-ID insert inside the caller's transaction. As with the connection-only form,
	''' IDENTITY_INSERT must already be ON in the session if [ID] is an identity column.
	''' </summary>
	Friend Shared Sub Insert( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal stTransaction As SqlClient.SqlTransaction, _
		ByVal intID As Integer, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	)

		Const strSQL As String = _
			"INSERT INTO [NetDisplayChannel] ([ID], [Name], [ShowCurrentItem], [LastUpdated]) " & _
			"VALUES (@ID, @Name, @ShowCurrentItem, @LastUpdated)"
		
		Try
			Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
				If Not dtLastUpdated.HasValue Then
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Insert: Error inserting record to table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Overwrites all three data columns of the row with the given ID on its own connection.
	''' Passing an empty dtLastUpdated clears [LastUpdated] to NULL. If no row has that ID, zero
	''' rows are affected and no error is raised.
	''' </summary>
	Friend Shared Sub Update( _
		ByVal intID As Integer, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	)

		Const strSQL As String = _
			"UPDATE [NetDisplayChannel] SET " & _
			"[Name] = @Name, " & _
			"[ShowCurrentItem] = @ShowCurrentItem, " & _
			"[LastUpdated] = @LastUpdated " & _
			"WHERE [ID] = @ID"
		
		Try
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
					If Not dtLastUpdated.HasValue Then
						cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					cm.ExecuteNonQuery()
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Update: Error updating record in table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	Friend Shared Sub Update( _
		ByVal intID As Integer, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	)

		Dim aryFields As New List(Of String)
		For Each spCurParam As SqlClient.SqlParameter In aspParams
			' This check runs before the Try block, so a badly named parameter raises this
			' ApplicationException directly rather than the wrapped update error.
			If Not spCurParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
			End If
			' TrimStart removes every leading '@', not just one. The parameter name itself is used
			' unchanged as the placeholder, so the column and the placeholder stay paired.
			aryFields.Add("[" & spCurParam.ParameterName.TrimStart("@"c) & "] = " & spCurParam.ParameterName)
		Next

		' With no parameters the SET list is empty. The statement then fails on the server and
		' surfaces as the wrapped ApplicationException.
		Dim strSQL As String = "UPDATE [NetDisplayChannel] SET " & String.Join(", ", aryFields.ToArray) & " WHERE [ID] = @ID"
		
		Try
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' The method adds @ID itself. The supplied parameters only describe the SET
					' columns.
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's own SqlParameter objects are attached, with whatever SqlDbType,
					' size and value they already carry. Nothing here sets or converts their
					' types.
					cm.Parameters.AddRange(aspParams)
					cm.ExecuteNonQuery()
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Update: Error updating record in table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Full three-column update by ID on the caller's open connection, which is neither opened nor
	''' closed here.
	''' </summary>
	Friend Shared Sub Update( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intID As Integer, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	)

		Const strSQL As String = _
			"UPDATE [NetDisplayChannel] SET " & _
			"[Name] = @Name, " & _
			"[ShowCurrentItem] = @ShowCurrentItem, " & _
			"[LastUpdated] = @LastUpdated " & _
			"WHERE [ID] = @ID"
		
		Try
			Using cm As New SqlCommand(strSQL, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
				If Not dtLastUpdated.HasValue Then
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Update: Error updating record in table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Partial update on the caller's open connection. The SQL is built from parameter names in the
	''' same way as in the own-connection form.
	''' </summary>
	Friend Shared Sub Update( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intID As Integer, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	)

		Dim aryFields As New List(Of String)
		For Each spCurParam As SqlClient.SqlParameter In aspParams
			If Not spCurParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
			End If
			aryFields.Add("[" & spCurParam.ParameterName.TrimStart("@"c) & "] = " & spCurParam.ParameterName)
		Next

		Dim strSQL As String = "UPDATE [NetDisplayChannel] SET " & String.Join(", ", aryFields.ToArray) & " WHERE [ID] = @ID"
		
		Try
			' The command joins no transaction, so this fails if the caller has a local
			' transaction pending on scConnection. Use the overload that takes stTransaction in
			' that case.
			Using cm As New SqlCommand(strSQL, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.AddRange(aspParams)
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Update: Error updating record in table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Full three-column update by ID, enlisted in the caller's transaction. The change commits or
	''' rolls back with that transaction.
	''' </summary>
	Friend Shared Sub Update( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal stTransaction As SqlClient.SqlTransaction, _
		ByVal intID As Integer, _
		ByVal strName As String, _
		ByVal blnShowCurrentItem As Boolean, _
		ByVal dtLastUpdated As System.Nullable(Of System.DateTime) _
	)

		Const strSQL As String = _
			"UPDATE [NetDisplayChannel] SET " & _
			"[Name] = @Name, " & _
			"[ShowCurrentItem] = @ShowCurrentItem, " & _
			"[LastUpdated] = @LastUpdated " & _
			"WHERE [ID] = @ID"
		
		Try
			Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@ShowCurrentItem", SqlDbType.Bit).Value = blnShowCurrentItem
				If Not dtLastUpdated.HasValue Then
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				End If
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Update: Error updating record in table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Partial update built from parameter names, enlisted in the caller's transaction. A bad name
	''' is rejected before any command runs, so the transaction is left untouched in that case.
	''' </summary>
	Friend Shared Sub Update( _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal stTransaction As SqlClient.SqlTransaction, _
		ByVal intID As Integer, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	)

		Dim aryFields As New List(Of String)
		For Each spCurParam As SqlClient.SqlParameter In aspParams
			If Not spCurParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
			End If
			aryFields.Add("[" & spCurParam.ParameterName.TrimStart("@"c) & "] = " & spCurParam.ParameterName)
		Next

		Dim strSQL As String = "UPDATE [NetDisplayChannel] SET " & String.Join(", ", aryFields.ToArray) & " WHERE [ID] = @ID"
		
		Try
			Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.AddRange(aspParams)
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.Update: Error updating record in table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Sub

	''' <summary>
	''' Returns the first row of an unfiltered, unordered SELECT over the whole table, or Nothing
	''' when the table is empty. With more than one row, which one comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrNetDisplayChannel
		
		' Stays Nothing unless a row is found, which is what callers get for an empty table.
		GetDataRow = Nothing
		
		' [DBTimeStamp] is read here, but none of the insert or update methods write it.
		Const strSQL As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
		
		Try
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cm)
						' The adapter fills the typed clsDtNetDisplayChannel, so the row from
						' dt.Rows(0) can be returned as clsDrNetDisplayChannel.
						Using dt As New clsDtNetDisplayChannel
							da.Fill(dt)
							If dt.Rows.Count > 0 Then
								GetDataRow = dt.Rows(0)
							End If
						End Using
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				String.Concat("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": ", ex.Message), ex)
		End Try

	End Function

End Class
