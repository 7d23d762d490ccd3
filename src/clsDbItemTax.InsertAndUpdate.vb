' Writes rows of the ItemTax table with parameterized SQL: one insert and six update overloads.
' The updates come in two shapes. Full-row updates rewrite every column except ID. Partial updates
' build their SET list from SqlParameters supplied by the caller, and each parameter's name
' doubles as the column name. Each update shape has three connection variants: one opens its own
' connection from Settings.RmsConnectionString, one uses a caller's open connection, and one uses
' a caller's connection plus transaction. All updates match the row by ID only, and every method
' uses a 15-second timeout, rethrows thread aborts untouched and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbItemTax
	''' <summary>
	''' Inserts one row through the caller's connection and transaction; the caller owns both, so
	''' this method neither opens, commits, rolls back nor closes anything, and the connection must
	''' already be open when ExecuteNonQuery runs. The ID is written exactly as passed rather than
	''' generated here, and each TaxID slot from 01 to 10 is paired with the ShowOnReceipt flag of
	''' the same number.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As System.Data.SqlClient.SqlConnection,ByVal stTransaction As System.Data.SqlClient.SqlTransaction,ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, ByVal intOptions As Integer, ByVal intTaxID01 As Integer, ByVal blnShowOnReceipt01 As Boolean, ByVal intTaxID02 As Integer, ByVal blnShowOnReceipt02 As Boolean, ByVal intTaxID03 As Integer, ByVal blnShowOnReceipt03 As Boolean, ByVal intTaxID04 As Integer, ByVal blnShowOnReceipt04 As Boolean, ByVal intTaxID05 As Integer, ByVal blnShowOnReceipt05 As Boolean, ByVal intTaxID06 As Integer, ByVal blnShowOnReceipt06 As Boolean, ByVal intTaxID07 As Integer, ByVal blnShowOnReceipt07 As Boolean, ByVal intTaxID08 As Integer, ByVal blnShowOnReceipt08 As Boolean, ByVal intTaxID09 As Integer, ByVal blnShowOnReceipt09 As Boolean, ByVal intTaxID10 As Integer, ByVal blnShowOnReceipt10 As Boolean, ByVal strCode As String)
		Try
			Dim strSQL As String
			' Column list and VALUES list correspond position by position, so a new column needs a
			' matching column name, placeholder and parameter added together or the statement and
			' its bindings fall out of step.
			strSQL = "INSERT INTO [ItemTax] ([HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code]) VALUES (@HQID, @ID, @Description, @Options, @TaxID01, @ShowOnReceipt01, @TaxID02, @ShowOnReceipt02, @TaxID03, @ShowOnReceipt03, @TaxID04, @ShowOnReceipt04, @TaxID05, @ShowOnReceipt05, @TaxID06, @ShowOnReceipt06, @TaxID07, @ShowOnReceipt07, @TaxID08, @ShowOnReceipt08, @TaxID09, @ShowOnReceipt09, @TaxID10, @ShowOnReceipt10, @Code)"

			Using sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' Fifteen seconds instead of the SqlCommand default; a timeout surfaces as a
				' SqlException, which the generic Catch below wraps like any other failure.
				sqlCmd.CommandTimeout = 15

				sqlCmd.Parameters.Add("@HQID", System.Data.SqlDbType.Int).Value = intHQID
				sqlCmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
				' No size is given, so SqlClient sizes the NVarChar parameter from the length of
				' the string value it receives.
				sqlCmd.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = strDescription
				sqlCmd.Parameters.Add("@Options", System.Data.SqlDbType.Int).Value = intOptions
				sqlCmd.Parameters.Add("@TaxID01", System.Data.SqlDbType.Int).Value = intTaxID01
				' Boolean values go to the Bit column as 1 for True and 0 for False.
				sqlCmd.Parameters.Add("@ShowOnReceipt01", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt01
				sqlCmd.Parameters.Add("@TaxID02", System.Data.SqlDbType.Int).Value = intTaxID02
				sqlCmd.Parameters.Add("@ShowOnReceipt02", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt02
				sqlCmd.Parameters.Add("@TaxID03", System.Data.SqlDbType.Int).Value = intTaxID03
				sqlCmd.Parameters.Add("@ShowOnReceipt03", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt03
				sqlCmd.Parameters.Add("@TaxID04", System.Data.SqlDbType.Int).Value = intTaxID04
				sqlCmd.Parameters.Add("@ShowOnReceipt04", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt04
				sqlCmd.Parameters.Add("@TaxID05", System.Data.SqlDbType.Int).Value = intTaxID05
				sqlCmd.Parameters.Add("@ShowOnReceipt05", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt05
				sqlCmd.Parameters.Add("@TaxID06", System.Data.SqlDbType.Int).Value = intTaxID06
				sqlCmd.Parameters.Add("@ShowOnReceipt06", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt06
				sqlCmd.Parameters.Add("@TaxID07", System.Data.SqlDbType.Int).Value = intTaxID07
				sqlCmd.Parameters.Add("@ShowOnReceipt07", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt07
				sqlCmd.Parameters.Add("@TaxID08", System.Data.SqlDbType.Int).Value = intTaxID08
				sqlCmd.Parameters.Add("@ShowOnReceipt08", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt08
				sqlCmd.Parameters.Add("@TaxID09", System.Data.SqlDbType.Int).Value = intTaxID09
				sqlCmd.Parameters.Add("@ShowOnReceipt09", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt09
				sqlCmd.Parameters.Add("@TaxID10", System.Data.SqlDbType.Int).Value = intTaxID10
				sqlCmd.Parameters.Add("@ShowOnReceipt10", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt10
				sqlCmd.Parameters.Add("@Code", System.Data.SqlDbType.NVarChar).Value = strCode

				' The affected-row count is discarded; a duplicate key or other constraint failure
				' comes back as an exception rather than a count.
				sqlCmd.ExecuteNonQuery()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Rethrowing with a bare Throw keeps the abort's own type and stack, so it is not
			' turned into the ApplicationException below.
			Throw
		Catch Ex As Exception
			' The message is prefixed with the method name and the table, and Ex is kept as
			' InnerException so the SqlException number and details remain available to callers.
			Throw New System.ApplicationException("clsDbItemTax.Insert: Error inserting record to table ""ItemTax"": " & Ex.Message, Ex)
		End Try

	End Sub
	''' <summary>
	''' Self-contained full update: it opens and closes its own connection, so it cannot take part
	''' in a caller's transaction. Every column except ID is overwritten, so callers must pass the
	''' full current values, not only the changed ones. Because the row count is ignored, an ID that
	''' matches no row finishes without error and changes nothing.
	''' </summary>
	Friend Shared Sub Update(ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, ByVal intOptions As Integer, ByVal intTaxID01 As Integer, ByVal blnShowOnReceipt01 As Boolean, ByVal intTaxID02 As Integer, ByVal blnShowOnReceipt02 As Boolean, ByVal intTaxID03 As Integer, ByVal blnShowOnReceipt03 As Boolean, ByVal intTaxID04 As Integer, ByVal blnShowOnReceipt04 As Boolean, ByVal intTaxID05 As Integer, ByVal blnShowOnReceipt05 As Boolean, ByVal intTaxID06 As Integer, ByVal blnShowOnReceipt06 As Boolean, ByVal intTaxID07 As Integer, ByVal blnShowOnReceipt07 As Boolean, ByVal intTaxID08 As Integer, ByVal blnShowOnReceipt08 As Boolean, ByVal intTaxID09 As Integer, ByVal blnShowOnReceipt09 As Boolean, ByVal intTaxID10 As Integer, ByVal blnShowOnReceipt10 As Boolean, ByVal strCode As String)
		Try
			Dim strSQL As String
			' HQID appears in the SET list while ID appears only in the WHERE clause, so the key
			' of the matched row is never changed by this statement.
			strSQL = "UPDATE [ItemTax] SET [HQID] = @HQID, [Description] = @Description, [Options] = @Options, [TaxID01] = @TaxID01, [ShowOnReceipt01] = @ShowOnReceipt01, [TaxID02] = @TaxID02, [ShowOnReceipt02] = @ShowOnReceipt02, [TaxID03] = @TaxID03, [ShowOnReceipt03] = @ShowOnReceipt03, [TaxID04] = @TaxID04, [ShowOnReceipt04] = @ShowOnReceipt04, [TaxID05] = @TaxID05, [ShowOnReceipt05] = @ShowOnReceipt05, [TaxID06] = @TaxID06, [ShowOnReceipt06] = @ShowOnReceipt06, [TaxID07] = @TaxID07, [ShowOnReceipt07] = @ShowOnReceipt07, [TaxID08] = @TaxID08, [ShowOnReceipt08] = @ShowOnReceipt08, [TaxID09] = @TaxID09, [ShowOnReceipt09] = @ShowOnReceipt09, [TaxID10] = @TaxID10, [ShowOnReceipt10] = @ShowOnReceipt10, [Code] = @Code WHERE [ID] = @ID"

			' The Using block disposes the connection even when the command throws, so a failed
			' update does not leave the connection open.
			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15

					' Parameters are bound by name, so adding @ID first does not have to match
					' where the placeholder sits in the SQL text.
					sqlCmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
					sqlCmd.Parameters.Add("@HQID", System.Data.SqlDbType.Int).Value = intHQID
					sqlCmd.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = strDescription
					sqlCmd.Parameters.Add("@Options", System.Data.SqlDbType.Int).Value = intOptions
					sqlCmd.Parameters.Add("@TaxID01", System.Data.SqlDbType.Int).Value = intTaxID01
					sqlCmd.Parameters.Add("@ShowOnReceipt01", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt01
					sqlCmd.Parameters.Add("@TaxID02", System.Data.SqlDbType.Int).Value = intTaxID02
					sqlCmd.Parameters.Add("@ShowOnReceipt02", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt02
					sqlCmd.Parameters.Add("@TaxID03", System.Data.SqlDbType.Int).Value = intTaxID03
					sqlCmd.Parameters.Add("@ShowOnReceipt03", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt03
					sqlCmd.Parameters.Add("@TaxID04", System.Data.SqlDbType.Int).Value = intTaxID04
					sqlCmd.Parameters.Add("@ShowOnReceipt04", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt04
					sqlCmd.Parameters.Add("@TaxID05", System.Data.SqlDbType.Int).Value = intTaxID05
					sqlCmd.Parameters.Add("@ShowOnReceipt05", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt05
					sqlCmd.Parameters.Add("@TaxID06", System.Data.SqlDbType.Int).Value = intTaxID06
					sqlCmd.Parameters.Add("@ShowOnReceipt06", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt06
					sqlCmd.Parameters.Add("@TaxID07", System.Data.SqlDbType.Int).Value = intTaxID07
					sqlCmd.Parameters.Add("@ShowOnReceipt07", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt07
					sqlCmd.Parameters.Add("@TaxID08", System.Data.SqlDbType.Int).Value = intTaxID08
					sqlCmd.Parameters.Add("@ShowOnReceipt08", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt08
					sqlCmd.Parameters.Add("@TaxID09", System.Data.SqlDbType.Int).Value = intTaxID09
					sqlCmd.Parameters.Add("@ShowOnReceipt09", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt09
					sqlCmd.Parameters.Add("@TaxID10", System.Data.SqlDbType.Int).Value = intTaxID10
					sqlCmd.Parameters.Add("@ShowOnReceipt10", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt10
					sqlCmd.Parameters.Add("@Code", System.Data.SqlDbType.NVarChar).Value = strCode

					sqlCmd.ExecuteNonQuery()
				End Using
				' On success the connection is closed here; on an exception this line is skipped
				' and the Using block's disposal closes it instead.
				sqlConn.Close()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New System.ApplicationException("clsDbItemTax.Update: Error updating record in table ""ItemTax"": " & Ex.Message, Ex)
		End Try

	End Sub
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)
		Try
			Dim astrParamNames As New System.Collections.Generic.List(Of String)
			For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
				' This check throws inside the Try, so the generic Catch below wraps it a second
				' time; callers see the Update prefix with this message appended after it.
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' TrimStart strips every leading '@', so both "@Code" and "@@Code" become the
				' column [Code]. Because the name is placed in the SQL text, each parameter name
				' must exactly match a column of ItemTax.
				astrParamNames.Add("[" & sqlParam.ParameterName.TrimStart("@"c) & "] = " & sqlParam.ParameterName)
			Next
			' Clauses are joined with ", " in the order the parameters were passed, and that order
			' has no effect on the result.
			Dim strSQL As String = "UPDATE [ItemTax] SET " & String.Join(", ", astrParamNames.ToArray()) & " WHERE [ID] = @ID"

			Using sqlConn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				sqlConn.Open()
				Using sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15

					' The key is bound from intID before the caller's parameters, so callers
					' supply only the columns to change and not @ID.
					sqlCmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
					' The caller's own SqlParameter objects are attached to this command with the
					' types and values the caller set on them. SqlClient refuses a parameter that
					' already belongs to another command's collection, so each call needs newly
					' created parameter objects.
					sqlCmd.Parameters.AddRange(aspParams)

					sqlCmd.ExecuteNonQuery()
				End Using
				' As in the full-row overload, this explicit Close runs only on success; the Using
				' block closes the connection on failure.
				sqlConn.Close()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New System.ApplicationException("clsDbItemTax.Update: Error updating record in table ""ItemTax"": " & Ex.Message, Ex)
		End Try

	End Sub
	''' <summary>
	''' Full update through a caller's connection with no transaction; the caller must have opened
	''' the connection and remains responsible for closing it. SqlClient rejects a command with no
	''' transaction set while that connection has an open transaction, so callers in that situation
	''' need the transaction overload instead.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As System.Data.SqlClient.SqlConnection,ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, ByVal intOptions As Integer, ByVal intTaxID01 As Integer, ByVal blnShowOnReceipt01 As Boolean, ByVal intTaxID02 As Integer, ByVal blnShowOnReceipt02 As Boolean, ByVal intTaxID03 As Integer, ByVal blnShowOnReceipt03 As Boolean, ByVal intTaxID04 As Integer, ByVal blnShowOnReceipt04 As Boolean, ByVal intTaxID05 As Integer, ByVal blnShowOnReceipt05 As Boolean, ByVal intTaxID06 As Integer, ByVal blnShowOnReceipt06 As Boolean, ByVal intTaxID07 As Integer, ByVal blnShowOnReceipt07 As Boolean, ByVal intTaxID08 As Integer, ByVal blnShowOnReceipt08 As Boolean, ByVal intTaxID09 As Integer, ByVal blnShowOnReceipt09 As Boolean, ByVal intTaxID10 As Integer, ByVal blnShowOnReceipt10 As Boolean, ByVal strCode As String)
		Try
			Dim strSQL As String
			' Same statement as the self-connecting full update and the transaction overload; the
			' three copies must be changed in step when the table gains or loses a column.
			strSQL = "UPDATE [ItemTax] SET [HQID] = @HQID, [Description] = @Description, [Options] = @Options, [TaxID01] = @TaxID01, [ShowOnReceipt01] = @ShowOnReceipt01, [TaxID02] = @TaxID02, [ShowOnReceipt02] = @ShowOnReceipt02, [TaxID03] = @TaxID03, [ShowOnReceipt03] = @ShowOnReceipt03, [TaxID04] = @TaxID04, [ShowOnReceipt04] = @ShowOnReceipt04, [TaxID05] = @TaxID05, [ShowOnReceipt05] = @ShowOnReceipt05, [TaxID06] = @TaxID06, [ShowOnReceipt06] = @ShowOnReceipt06, [TaxID07] = @TaxID07, [ShowOnReceipt07] = @ShowOnReceipt07, [TaxID08] = @TaxID08, [ShowOnReceipt08] = @ShowOnReceipt08, [TaxID09] = @TaxID09, [ShowOnReceipt09] = @ShowOnReceipt09, [TaxID10] = @TaxID10, [ShowOnReceipt10] = @ShowOnReceipt10, [Code] = @Code WHERE [ID] = @ID"

			Using sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				sqlCmd.CommandTimeout = 15

				' Bound by name like the other overloads, so this ordering is free to differ from
				' the placeholder order.
				sqlCmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
				sqlCmd.Parameters.Add("@HQID", System.Data.SqlDbType.Int).Value = intHQID
				sqlCmd.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = strDescription
				sqlCmd.Parameters.Add("@Options", System.Data.SqlDbType.Int).Value = intOptions
				sqlCmd.Parameters.Add("@TaxID01", System.Data.SqlDbType.Int).Value = intTaxID01
				sqlCmd.Parameters.Add("@ShowOnReceipt01", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt01
				sqlCmd.Parameters.Add("@TaxID02", System.Data.SqlDbType.Int).Value = intTaxID02
				sqlCmd.Parameters.Add("@ShowOnReceipt02", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt02
				sqlCmd.Parameters.Add("@TaxID03", System.Data.SqlDbType.Int).Value = intTaxID03
				sqlCmd.Parameters.Add("@ShowOnReceipt03", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt03
				sqlCmd.Parameters.Add("@TaxID04", System.Data.SqlDbType.Int).Value = intTaxID04
				sqlCmd.Parameters.Add("@ShowOnReceipt04", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt04
				sqlCmd.Parameters.Add("@TaxID05", System.Data.SqlDbType.Int).Value = intTaxID05
				sqlCmd.Parameters.Add("@ShowOnReceipt05", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt05
				sqlCmd.Parameters.Add("@TaxID06", System.Data.SqlDbType.Int).Value = intTaxID06
				sqlCmd.Parameters.Add("@ShowOnReceipt06", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt06
				sqlCmd.Parameters.Add("@TaxID07", System.Data.SqlDbType.Int).Value = intTaxID07
				sqlCmd.Parameters.Add("@ShowOnReceipt07", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt07
				sqlCmd.Parameters.Add("@TaxID08", System.Data.SqlDbType.Int).Value = intTaxID08
				sqlCmd.Parameters.Add("@ShowOnReceipt08", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt08
				sqlCmd.Parameters.Add("@TaxID09", System.Data.SqlDbType.Int).Value = intTaxID09
				sqlCmd.Parameters.Add("@ShowOnReceipt09", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt09
				sqlCmd.Parameters.Add("@TaxID10", System.Data.SqlDbType.Int).Value = intTaxID10
				sqlCmd.Parameters.Add("@ShowOnReceipt10", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt10
				sqlCmd.Parameters.Add("@Code", System.Data.SqlDbType.NVarChar).Value = strCode

				' The affected-row count is ignored here too, so a missing ID is not reported.
				sqlCmd.ExecuteNonQuery()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New System.ApplicationException("clsDbItemTax.Update: Error updating record in table ""ItemTax"": " & Ex.Message, Ex)
		End Try

	End Sub
	''' <summary>
	''' Partial update on a caller's open connection with no transaction. The SET list is built the
	''' same way as in the self-connecting partial overload, and the same rules apply: names need a
	''' leading '@', must match columns, and at least one is required.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As System.Data.SqlClient.SqlConnection,ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)
		Try
			Dim astrParamNames As New System.Collections.Generic.List(Of String)
			For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
				' Caught and rewrapped by the generic Catch, like the other validation failures in
				' this class.
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' Example: "@Options" yields "[Options] = @Options".
				astrParamNames.Add("[" & sqlParam.ParameterName.TrimStart("@"c) & "] = " & sqlParam.ParameterName)
			Next
			Dim strSQL As String = "UPDATE [ItemTax] SET " & String.Join(", ", astrParamNames.ToArray()) & " WHERE [ID] = @ID"

			Using sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				sqlCmd.CommandTimeout = 15

				sqlCmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
				' The caller's parameter objects join this command's collection and cannot be
				' added to another command after this call.
				sqlCmd.Parameters.AddRange(aspParams)

				sqlCmd.ExecuteNonQuery()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New System.ApplicationException("clsDbItemTax.Update: Error updating record in table ""ItemTax"": " & Ex.Message, Ex)
		End Try

	End Sub
	''' <summary>
	''' Full update inside the caller's transaction, so a later rollback by the caller undoes it and
	''' a commit makes it permanent. The transaction must belong to scConnection, and this method
	''' neither commits nor rolls back.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As System.Data.SqlClient.SqlConnection,ByVal stTransaction As System.Data.SqlClient.SqlTransaction,ByVal intHQID As Integer, ByVal intID As Integer, ByVal strDescription As String, ByVal intOptions As Integer, ByVal intTaxID01 As Integer, ByVal blnShowOnReceipt01 As Boolean, ByVal intTaxID02 As Integer, ByVal blnShowOnReceipt02 As Boolean, ByVal intTaxID03 As Integer, ByVal blnShowOnReceipt03 As Boolean, ByVal intTaxID04 As Integer, ByVal blnShowOnReceipt04 As Boolean, ByVal intTaxID05 As Integer, ByVal blnShowOnReceipt05 As Boolean, ByVal intTaxID06 As Integer, ByVal blnShowOnReceipt06 As Boolean, ByVal intTaxID07 As Integer, ByVal blnShowOnReceipt07 As Boolean, ByVal intTaxID08 As Integer, ByVal blnShowOnReceipt08 As Boolean, ByVal intTaxID09 As Integer, ByVal blnShowOnReceipt09 As Boolean, ByVal intTaxID10 As Integer, ByVal blnShowOnReceipt10 As Boolean, ByVal strCode As String)
		Try
			Dim strSQL As String
			strSQL = "UPDATE [ItemTax] SET [HQID] = @HQID, [Description] = @Description, [Options] = @Options, [TaxID01] = @TaxID01, [ShowOnReceipt01] = @ShowOnReceipt01, [TaxID02] = @TaxID02, [ShowOnReceipt02] = @ShowOnReceipt02, [TaxID03] = @TaxID03, [ShowOnReceipt03] = @ShowOnReceipt03, [TaxID04] = @TaxID04, [ShowOnReceipt04] = @ShowOnReceipt04, [TaxID05] = @TaxID05, [ShowOnReceipt05] = @ShowOnReceipt05, [TaxID06] = @TaxID06, [ShowOnReceipt06] = @ShowOnReceipt06, [TaxID07] = @TaxID07, [ShowOnReceipt07] = @ShowOnReceipt07, [TaxID08] = @TaxID08, [ShowOnReceipt08] = @ShowOnReceipt08, [TaxID09] = @TaxID09, [ShowOnReceipt09] = @ShowOnReceipt09, [TaxID10] = @TaxID10, [ShowOnReceipt10] = @ShowOnReceipt10, [Code] = @Code WHERE [ID] = @ID"

			' Passing stTransaction enlists the command in the caller's transaction; this is the
			' only difference from the connection-only full update.
			Using sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				sqlCmd.CommandTimeout = 15

				sqlCmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
				sqlCmd.Parameters.Add("@HQID", System.Data.SqlDbType.Int).Value = intHQID
				sqlCmd.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = strDescription
				sqlCmd.Parameters.Add("@Options", System.Data.SqlDbType.Int).Value = intOptions
				sqlCmd.Parameters.Add("@TaxID01", System.Data.SqlDbType.Int).Value = intTaxID01
				sqlCmd.Parameters.Add("@ShowOnReceipt01", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt01
				sqlCmd.Parameters.Add("@TaxID02", System.Data.SqlDbType.Int).Value = intTaxID02
				sqlCmd.Parameters.Add("@ShowOnReceipt02", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt02
				sqlCmd.Parameters.Add("@TaxID03", System.Data.SqlDbType.Int).Value = intTaxID03
				sqlCmd.Parameters.Add("@ShowOnReceipt03", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt03
				sqlCmd.Parameters.Add("@TaxID04", System.Data.SqlDbType.Int).Value = intTaxID04
				sqlCmd.Parameters.Add("@ShowOnReceipt04", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt04
				sqlCmd.Parameters.Add("@TaxID05", System.Data.SqlDbType.Int).Value = intTaxID05
				sqlCmd.Parameters.Add("@ShowOnReceipt05", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt05
				sqlCmd.Parameters.Add("@TaxID06", System.Data.SqlDbType.Int).Value = intTaxID06
				sqlCmd.Parameters.Add("@ShowOnReceipt06", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt06
				sqlCmd.Parameters.Add("@TaxID07", System.Data.SqlDbType.Int).Value = intTaxID07
				sqlCmd.Parameters.Add("@ShowOnReceipt07", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt07
				sqlCmd.Parameters.Add("@TaxID08", System.Data.SqlDbType.Int).Value = intTaxID08
				sqlCmd.Parameters.Add("@ShowOnReceipt08", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt08
				sqlCmd.Parameters.Add("@TaxID09", System.Data.SqlDbType.Int).Value = intTaxID09
				sqlCmd.Parameters.Add("@ShowOnReceipt09", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt09
				sqlCmd.Parameters.Add("@TaxID10", System.Data.SqlDbType.Int).Value = intTaxID10
				sqlCmd.Parameters.Add("@ShowOnReceipt10", System.Data.SqlDbType.Bit).Value = blnShowOnReceipt10
				sqlCmd.Parameters.Add("@Code", System.Data.SqlDbType.NVarChar).Value = strCode

				' Any failure here is wrapped and rethrown without touching the transaction, so
				' the caller decides whether to roll back.
				sqlCmd.ExecuteNonQuery()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New System.ApplicationException("clsDbItemTax.Update: Error updating record in table ""ItemTax"": " & Ex.Message, Ex)
		End Try

	End Sub
	''' <summary>
	''' Partial update inside the caller's transaction; the SET list is built exactly as in the
	''' other partial overloads and the row is matched on intID.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As System.Data.SqlClient.SqlConnection,ByVal stTransaction As System.Data.SqlClient.SqlTransaction,ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)
		Try
			Dim astrParamNames As New System.Collections.Generic.List(Of String)
			For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
				' A name without '@' stops the method before any SQL is sent, so the transaction
				' is left unaffected by that call.
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				astrParamNames.Add("[" & sqlParam.ParameterName.TrimStart("@"c) & "] = " & sqlParam.ParameterName)
			Next
			' With two parameters such as @TaxID01 and @ShowOnReceipt01, the result is "UPDATE
			' [ItemTax] SET [TaxID01] = @TaxID01, [ShowOnReceipt01] = @ShowOnReceipt01 WHERE [ID]
			' = @ID".
			Dim strSQL As String = "UPDATE [ItemTax] SET " & String.Join(", ", astrParamNames.ToArray()) & " WHERE [ID] = @ID"

			Using sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				sqlCmd.CommandTimeout = 15

				sqlCmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
				' The caller's parameter objects keep whatever types and values the caller set;
				' nothing is converted here.
				sqlCmd.Parameters.AddRange(aspParams)

				sqlCmd.ExecuteNonQuery()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			' Same wrapper as the other Update overloads, so the message does not say which
			' overload failed; the inner exception carries the detail.
			Throw New System.ApplicationException("clsDbItemTax.Update: Error updating record in table ""ItemTax"": " & Ex.Message, Ex)
		End Try

	End Sub
End Class
