' Wraps the POH_ReqBatch table with shared insert, update and single-row read calls built on
' SqlClient commands. Each operation comes in up to three forms: one that opens and closes its own
' connection from Settings.RmsConnectionString, one that runs on a caller-supplied connection, and
' one that also enlists a caller-supplied transaction so several writes can be committed or rolled
' back together. Inserts either let the database assign the ID and read it back with SELECT
' @@Identity, or take an explicit ID. Every failure except a thread abort is rethrown as an
' ApplicationException naming the method and table, with the original as InnerException.
Partial Friend NotInheritable Class clsDbPOH_ReqBatch

#Region "Insert Methods"

	Friend Shared Function Insert( _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean) As Integer

		Try

			Dim strSql As String = _
				"INSERT INTO [POH_ReqBatch] (" & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive]" & _
				") VALUES (" & _
				"@LastUpdated, " & _
				"@Code, " & _
				"@Name, " & _
				"@Inactive" & _
				")"

			' The connection is opened here and disposed at End Using, even when an exception is
			' thrown inside the block.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlClient.SqlCommand(strSql, cn)
					' CommandTimeout is in seconds; a statement running longer than 15 seconds is
					' cancelled and reported through the catch below.
					cm.CommandTimeout = 15
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

					cm.ExecuteNonQuery()
				End Using

				' Runs after the insert on the same connection, since @@Identity holds the last
				' identity value generated in this session and a new connection would not see it.
				Using cm As New SqlClient.SqlCommand("SELECT @@Identity", cn)
					cm.CommandTimeout = 15
					' ExecuteScalar yields the identity as a numeric object and CType narrows it
					' to Integer; if the session produced no identity value the conversion fails
					' and surfaces as an ApplicationException.
					Insert = CType(cm.ExecuteScalar, Integer)
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so they are not wrapped as ordinary data errors
			' by the next catch.
			Throw

		Catch ex As Exception
			' Wraps any other failure (connection, SQL or conversion) with the method and table
			' name, keeping the original as InnerException so its details remain available.
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Insert: " & _
				"Error inserting record to table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Inserts with a caller-chosen ID instead of letting the database assign one, so nothing is
	''' read back; the statement lists [ID] explicitly and binds it as Int.
	''' </summary>
	Friend Shared Sub Insert( _
			ByVal intID As Integer, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean)

		Try

			Dim strSql As String = _
				"INSERT INTO [POH_ReqBatch] (" & _
				"[ID], " & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive]" & _
				") VALUES (" & _
				"@ID, " & _
				"@LastUpdated, " & _
				"@Code, " & _
				"@Name, " & _
				"@Inactive" & _
				")"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlClient.SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

					cm.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Insert: " & _
				"Error inserting record to table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Same as the self-connected Insert but on scConnection, which must already be open because
	''' SqlCommand does not open it; the connection is left open for the caller to reuse or close.
	''' </summary>
	Friend Shared Function Insert( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean) As Integer

		Try

			Dim strSql As String = _
				"INSERT INTO [POH_ReqBatch] (" & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive]" & _
				") VALUES (" & _
				"@LastUpdated, " & _
				"@Code, " & _
				"@Name, " & _
				"@Inactive" & _
				")"

			Using cm As New SqlClient.SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				cm.ExecuteNonQuery()
			End Using

			' Reuses scConnection so the identity lookup sees the insert just made in this
			' session.
			Using cm As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				cm.CommandTimeout = 15
				Insert = CType(cm.ExecuteScalar, Integer)
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Insert: " & _
				"Error inserting record to table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Explicit-ID insert on the caller's open connection, which stays open afterwards.
	''' </summary>
	Friend Shared Sub Insert( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal intID As Integer, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean)

		Try

			Dim strSql As String = _
				"INSERT INTO [POH_ReqBatch] (" & _
				"[ID], " & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive]" & _
				") VALUES (" & _
				"@ID, " & _
				"@LastUpdated, " & _
				"@Code, " & _
				"@Name, " & _
				"@Inactive" & _
				")"

			Using cm As New SqlClient.SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Insert: " & _
				"Error inserting record to table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Insert inside stTransaction; the returned ID belongs to a row that only persists if the
	''' caller commits, and a rollback discards it.
	''' </summary>
	Friend Shared Function Insert( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean) As Integer

		Try

			Dim strSql As String = _
				"INSERT INTO [POH_ReqBatch] (" & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive]" & _
				") VALUES (" & _
				"@LastUpdated, " & _
				"@Code, " & _
				"@Name, " & _
				"@Inactive" & _
				")"

			' stTransaction must belong to scConnection, otherwise SqlCommand refuses to execute.
			Using cm As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				cm.ExecuteNonQuery()
			End Using

			' Enlisted in the same transaction as the insert; on a connection with a pending
			' transaction SqlCommand will not run a command whose Transaction is unset.
			Using cm As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				cm.CommandTimeout = 15
				Insert = CType(cm.ExecuteScalar, Integer)
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Insert: " & _
				"Error inserting record to table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Explicit-ID insert inside the caller's transaction on the caller's connection.
	''' </summary>
	Friend Shared Sub Insert( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean)

		Try

			Dim strSql As String = _
				"INSERT INTO [POH_ReqBatch] (" & _
				"[ID], " & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive]" & _
				") VALUES (" & _
				"@ID, " & _
				"@LastUpdated, " & _
				"@Code, " & _
				"@Name, " & _
				"@Inactive" & _
				")"

			Using cm As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Insert: " & _
				"Error inserting record to table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

#End Region  'Insert Methods

#Region "Update Methods"

	''' <summary>
	''' Overwrites all four data columns of the row whose ID is intID, on a fresh connection. If no
	''' row has that ID nothing changes and no error is raised, since the affected-row count is not
	''' checked.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal intID As Integer, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean)

		Try

			Dim strSql As String = _
				"UPDATE [POH_ReqBatch] SET " & _
				"[LastUpdated] = @LastUpdated, " & _
				"[Code] = @Code, " & _
				"[Name] = @Name, " & _
				"[Inactive] = @Inactive " & _
				"WHERE [ID] = @ID"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlClient.SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

					cm.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Update: " & _
				"Error updating record in table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Dim asSql As New List(Of String)

		Try
			' Names are validated before any connection is opened, so a badly named parameter
			' fails without touching the database.
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") _
						Then Throw New ApplicationException( _
							"Parameter name missing leading '@'. " & _
							"Parameter: " & sp.ParameterName)
				' Example: a parameter named "@Name" gives "[Name] = @Name"; TrimStart removes
				' only leading @ characters.
				asSql.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
			Next

			' Example: parameters @Code and @Inactive yield "UPDATE [POH_ReqBatch] SET [Code] =
			' @Code, [Inactive] = @Inactive WHERE [ID] = @ID". With no parameters the SET list is
			' empty, the statement does not parse and the error arrives as an
			' ApplicationException.
			Dim strSql As String = _
				"UPDATE [POH_ReqBatch] SET " & _
				String.Join(", ", asSql.ToArray) & " " & _
				"WHERE [ID] = @ID"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlClient.SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's parameter objects themselves are added, so their types and
					' values are used as given, while @ID comes from intID; AddRange rejects a
					' SqlParameter already held by another command's collection.
					cm.Parameters.AddRange(aspParams)

					cm.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Update: " & _
				"Error updating record in table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Full-column update on the caller's open connection, which is left open.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal intID As Integer, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean)

		Try
			Dim strSql As String = _
				"UPDATE [POH_ReqBatch] SET " & _
				"[LastUpdated] = @LastUpdated, " & _
				"[Code] = @Code, " & _
				"[Name] = @Name, " & _
				"[Inactive] = @Inactive " & _
				"WHERE [ID] = @ID"

			Using cm As New SqlClient.SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Update: " & _
				"Error updating record in table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Column-subset update on the caller's connection; names are validated and turned into SET
	''' pairs the same way as in the self-connected version.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal intID As Integer, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Dim asSql As New List(Of String)

		Try
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") _
						Then Throw New ApplicationException( _
							"Parameter name missing leading '@'. " & _
							"Parameter: " & sp.ParameterName)
				asSql.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
			Next

			Dim strSql As String = _
				"UPDATE [POH_ReqBatch] SET " & _
				String.Join(", ", asSql.ToArray) & " " & _
				"WHERE [ID] = @ID"

			Using cm As New SqlClient.SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.AddRange(aspParams)
				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Update: " & _
				"Error updating record in table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Full-column update enlisted in stTransaction, so the change becomes permanent only when the
	''' caller commits.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer, _
			ByVal dtLastUpdated As Date, _
			ByVal strCode As String, _
			ByVal strName As String, _
			ByVal blnInactive As Boolean)

		Try
			Dim strSql As String = _
				"UPDATE [POH_ReqBatch] SET " & _
				"[LastUpdated] = @LastUpdated, " & _
				"[Code] = @Code, " & _
				"[Name] = @Name, " & _
				"[Inactive] = @Inactive " & _
				"WHERE [ID] = @ID"

			Using cm As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Update: " & _
				"Error updating record in table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Column-subset update inside the caller's transaction; an empty parameter list or a name
	''' without a leading @ raises an ApplicationException, and the caller decides whether to roll
	''' back.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer, _
			ByVal ParamArray aspParams As SqlClient.SqlParameter())

		Dim asSql As New List(Of String)

		Try
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") _
						Then Throw New ApplicationException( _
							"Parameter name missing leading '@'. " & _
							"Parameter: " & sp.ParameterName)
				asSql.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
			Next

			Dim strSql As String = _
				"UPDATE [POH_ReqBatch] SET " & _
				String.Join(", ", asSql.ToArray) & " " & _
				"WHERE [ID] = @ID"

			Using cm As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.AddRange(aspParams)

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbPOH_ReqBatch.Update: " & _
				"Error updating record in table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
	End Sub

#End Region  'Update Methods

#Region "GetDataRow Methods"

	''' <summary>
	''' Reads the whole table without WHERE or ORDER BY and returns one row as a typed
	''' clsDrPOH_ReqBatch.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrPOH_ReqBatch

		Dim drPOH_ReqBatch As clsDrPOH_ReqBatch = Nothing

		Try
			Dim strSql As String = _
				"SELECT " & _
				"[ID], " & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive] " & _
				"FROM [POH_ReqBatch]"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlClient.SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					Using da As New SqlClient.SqlDataAdapter(cm)
						Using dt As New clsDtPOH_ReqBatch
							da.Fill(dt)
							' Nothing is returned when the table is empty; otherwise only row 0,
							' whichever the server sent first, is kept and any further rows are
							' ignored.
							If dt.Rows.Count > 0 Then
								drPOH_ReqBatch = CType(dt.Rows(0), clsDrPOH_ReqBatch)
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
				"clsDbPOH_ReqBatch.GetDataRow: " & _
				"Error retrieving data from table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
		' Stays Nothing when no row was found, so callers must check for Nothing before use.
		Return drPOH_ReqBatch
	End Function

	''' <summary>
	''' Returns the first row matching every given parameter, ANDing one equality test per
	''' parameter; with no parameters there is no WHERE clause and it behaves like the parameterless
	''' GetDataRow.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrPOH_ReqBatch

		Dim drPOH_ReqBatch As clsDrPOH_ReqBatch = Nothing

		Try
			Dim asSql As New List(Of String)

			Dim strSql As String = _
				"SELECT " & _
				"[ID], " & _
				"[LastUpdated], " & _
				"[Code], " & _
				"[Name], " & _
				"[Inactive] " & _
				"FROM [POH_ReqBatch]"

			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") _
						Then Throw New ApplicationException( _
							"Parameter name missing leading '@'. " & _
							"Parameter: " & sp.ParameterName)
				' Uses Trim rather than TrimStart, which strips @ from both ends; for a name like
				' "@Code" the result is the same "[Code] = @Code".
				asSql.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Example: @Code and @Inactive give "... FROM [POH_ReqBatch] WHERE [Code] = @Code AND
			' [Inactive] = @Inactive"; Join is the Visual Basic runtime function and behaves like
			' String.Join here.
			If asSql.Count > 0 Then strSql += " WHERE " & Join(asSql.ToArray, " AND ")

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As New SqlClient.SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					' Each added parameter has a matching equality test in the WHERE clause built
					' above, so every parameter is referenced by the SQL.
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cm)
						Using dt As New clsDtPOH_ReqBatch
							da.Fill(dt)
							If dt.Rows.Count > 0 Then
								drPOH_ReqBatch = CType(dt.Rows(0), clsDrPOH_ReqBatch)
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
				"clsDbPOH_ReqBatch.GetDataRow: " & _
				"Error retrieving data from table ""POH_ReqBatch"": " & _
				ex.Message, ex)

		End Try
		Return drPOH_ReqBatch
	End Function

#End Region  ' GetDataRow Methods

End Class
