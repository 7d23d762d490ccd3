' Reads and writes rows of the DORREZO_DimDetail table through SqlClient commands, with one Insert
' family, one Update family and a single-row reader. Each Insert and Update exists in three forms:
' one opens and closes its own connection from Settings.RmsConnectionString, one runs on a
' connection the caller has already opened, and one also enlists a caller's transaction, leaving
' commit or rollback to the caller. Insert overloads without an ID argument run the INSERT and
' then read @@Identity on the same connection to return the new key. Every method rethrows
' ThreadAbortException unchanged and wraps any other error in an ApplicationException whose
' message names the method and table and whose InnerException is the original error.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_DimDetail

#Region " Insert Methods "

	Friend Shared Function Insert(ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String) As Integer

		Try

			Dim strSQL As String = "INSERT INTO [DORREZO_DimDetail] ([DimID], [Code], [Detail], [Sequence], [HQID], [Description]) VALUES (@DimID, @Code, @Detail, @Sequence, @HQID, @Description)"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)
					' Each command in this class gets 15 seconds before SqlClient raises a
					' timeout, which then reaches the general catch and is wrapped.
					scCommand.CommandTimeout = 15

					scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
					' NVarChar parameters are added without a size, so SqlClient sizes them from
					' the value. A Nothing string leaves the parameter without a value, and the
					' server then reports a missing parameter, which arrives here as the wrapped
					' error.
					scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
					scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
					scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

					scCommand.ExecuteNonQuery()

				End Using

				' The identity query must follow the INSERT on this same connection; run on a
				' fresh connection it would not see the value just generated.
				Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection)
					scIdentity.CommandTimeout = 15
					' Assigning to the function name sets the return value. ExecuteScalar gives
					' the first column of the first row. If @@Identity is NULL, CInt of DBNull
					' throws InvalidCastException, which the general catch wraps.
					Insert = CInt(scIdentity.ExecuteScalar)
				End Using

				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			' This catch has to stay above the general Exception catch, because VB tests catch
			' clauses in order and the general one would otherwise catch and wrap the abort.
			Throw

		Catch ex As Exception

			' The original exception is kept as InnerException, so callers can still inspect the
			' SqlException number and details behind the prefixed message.
			Throw New ApplicationException("clsDbDORREZO_DimDetail.Insert: Error inserting record to table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' The caller supplies the key in intID and it is written into the ID column, so no identity
	''' lookup is done and nothing is returned.
	''' </summary>
	Friend Shared Sub Insert(ByVal intID As Integer, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String)

		Try

			Dim strSQL As String = "INSERT INTO [DORREZO_DimDetail] ([ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]) VALUES (@ID, @DimID, @Code, @Detail, @Sequence, @HQID, @Description)"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
					scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
					scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
					scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

					scCommand.ExecuteNonQuery()

				End Using

				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Insert: Error inserting record to table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub


	''' <summary>
	''' Works on the caller's connection, which must already be open; this method neither opens nor
	''' closes it, so the caller owns its lifetime.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String) As Integer

		Try

			Dim strSQL As String = "INSERT INTO [DORREZO_DimDetail] ([DimID], [Code], [Detail], [Sequence], [HQID], [Description]) VALUES (@DimID, @Code, @Detail, @Sequence, @HQID, @Description)"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
				scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				scCommand.ExecuteNonQuery()

			End Using

			' Reads @@Identity on the caller's connection right after the INSERT. Any other
			' statement the caller runs on that connection in between is not involved, because the
			' two commands run back to back here.
			Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection)
				scIdentity.CommandTimeout = 15
				Return CInt(scIdentity.ExecuteScalar)
			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Insert: Error inserting record to table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' The caller-connection form with an explicit ID: the connection must be open, and ownership
	''' stays with the caller.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String)

		Try

			Dim strSQL As String = "INSERT INTO [DORREZO_DimDetail] ([ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]) VALUES (@ID, @DimID, @Code, @Detail, @Sequence, @HQID, @Description)"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
				scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				scCommand.ExecuteNonQuery()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Insert: Error inserting record to table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub


	''' <summary>
	''' Both commands are given stTransaction. SqlClient rejects a command on a connection with a
	''' pending local transaction unless the command carries that transaction, so both the INSERT
	''' and the identity read need it.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String) As Integer

		Try

			Dim strSQL As String = "INSERT INTO [DORREZO_DimDetail] ([DimID], [Code], [Detail], [Sequence], [HQID], [Description]) VALUES (@DimID, @Code, @Detail, @Sequence, @HQID, @Description)"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
				scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				scCommand.ExecuteNonQuery()

			End Using

			' The identity read runs inside the same transaction. If the caller later rolls back,
			' the returned key refers to a row that no longer exists.
			Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				scIdentity.CommandTimeout = 15
				Return CInt(scIdentity.ExecuteScalar)
			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Insert: Error inserting record to table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' The explicit-ID insert inside the caller's transaction; the row becomes permanent only when
	''' the caller commits.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String)

		Try

			Dim strSQL As String = "INSERT INTO [DORREZO_DimDetail] ([ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description]) VALUES (@ID, @DimID, @Code, @Detail, @Sequence, @HQID, @Description)"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
				scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				scCommand.ExecuteNonQuery()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Insert: Error inserting record to table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

#Region " Update Methods "

	''' <summary>
	''' Overwrites all six data columns of the row whose ID equals intID. The affected-row count
	''' from ExecuteNonQuery is ignored, so an ID with no matching row changes nothing and raises no
	''' error.
	''' </summary>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String)

		Try

			Dim strSQL As String = "UPDATE [DORREZO_DimDetail] SET [DimID] = @DimID, [Code] = @Code, [Detail] = @Detail, [Sequence] = @Sequence, [HQID] = @HQID, [Description] = @Description WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
					scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
					scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
					scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

					scCommand.ExecuteNonQuery()

				End Using

				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Update: Error updating record in table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub


	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Collects one "[column] = @name" fragment per parameter, in the order the caller passed
		' them.
		Dim lstParams As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams
				' This exception is raised inside the Try, so the general catch below wraps it
				' again; the caller sees the "missing leading '@'" text after the Update prefix.
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Each parameter name becomes its column name, so "@Code" yields "[Code] = @Code".
				' The name must match a column of DORREZO_DimDetail exactly apart from the leading
				' "@".
				lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' With an empty ParamArray the SET clause is empty. The server then rejects the
			' statement, and that error comes back as the wrapped ApplicationException.
			Dim strSQL As String = "UPDATE [DORREZO_DimDetail] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15

					' @ID is bound here because the WHERE clause always uses it. The caller's
					' parameters are then added by name, so their order does not matter to
					' SqlClient.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's SqlParameter objects are added to this command's collection as
					' they are, not copied.
					scCommand.Parameters.AddRange(aspParams)

					scCommand.ExecuteNonQuery()

				End Using

				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Update: Error updating record in table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub


	''' <summary>
	''' The full-column update on an open connection the caller owns and keeps open afterwards.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String)

		Try

			Dim strSQL As String = "UPDATE [DORREZO_DimDetail] SET [DimID] = @DimID, [Code] = @Code, [Detail] = @Detail, [Sequence] = @Sequence, [HQID] = @HQID, [Description] = @Description WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
				scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				scCommand.ExecuteNonQuery()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Update: Error updating record in table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub


	''' <summary>
	''' Builds the SET clause from parameter names exactly as the private-connection overload does,
	''' but runs it on the caller's open connection.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim lstParams As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' The column names come from the caller's parameter names, so any name outside the
			' table's columns becomes an invalid-column error from the server.
			Dim strSQL As String = "UPDATE [DORREZO_DimDetail] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)

				scCommand.ExecuteNonQuery()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Update: Error updating record in table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub


	''' <summary>
	''' The full-column update enlisted in stTransaction; the change stays uncommitted until the
	''' caller commits.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intDimID As Integer, ByVal strCode As String, ByVal strDetail As String, ByVal intSequence As Integer, ByVal intHQID As Integer, ByVal strDescription As String)

		Try

			Dim strSQL As String = "UPDATE [DORREZO_DimDetail] SET [DimID] = @DimID, [Code] = @Code, [Detail] = @Detail, [Sequence] = @Sequence, [HQID] = @HQID, [Description] = @Description WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@DimID", SqlDbType.Int).Value = intDimID
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
				scCommand.Parameters.Add("@Sequence", SqlDbType.Int).Value = intSequence
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				scCommand.ExecuteNonQuery()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Update: Error updating record in table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub


	''' <summary>
	''' The name-driven partial update inside the caller's transaction. The connection and
	''' transaction must belong together, or SqlClient rejects the command.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim lstParams As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSQL As String = "UPDATE [DORREZO_DimDetail] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

			' The same transaction is attached here, because a command on a connection with an
			' open transaction fails without it.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.AddRange(aspParams)

				scCommand.ExecuteNonQuery()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.Update: Error updating record in table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

#Region " GetDataRow Methods "

	''' <summary>
	''' Loads every row of the table into the typed table and returns only the first, or Nothing
	''' when the table is empty. The query has no WHERE or ORDER BY, so which row comes first is up
	''' to the server.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrDORREZO_DimDetail

		Dim drRow As clsDrDORREZO_DimDetail = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15

					' The adapter fills from the command's already open connection, so it leaves
					' that connection as it found it.
					Using daAdapter As New SqlDataAdapter(scCommand)

						Using dtTable As New clsDtDORREZO_DimDetail

							daAdapter.Fill(dtTable)

							' The cast relies on clsDtDORREZO_DimDetail producing rows of type
							' clsDrDORREZO_DimDetail.
							If (dtTable.Rows.Count > 0) Then drRow = CType(dtTable.Rows(0), clsDrDORREZO_DimDetail)

						End Using
					End Using
				End Using

				' The connection is closed here only after the data has been loaded into memory,
				' so the returned row still holds its values.
				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)

		End Try

		' Reached only on success; drRow stays Nothing when no rows were returned, so callers must
		' test for Nothing before reading columns.
		Return drRow

	End Function

#End Region

End Class
