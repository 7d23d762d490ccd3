' Writes rows to the ShippingCarrier table with parameterized INSERT and UPDATE statements. Each
' operation comes in three connection modes. In the first it opens and closes its own connection
' from Settings.RmsConnectionString. In the second it runs on an open connection the caller owns.
' In the third it runs on the caller's connection and transaction. Inserts either leave ID out and
' read the generated value back with SELECT @@Identity on the same connection, or take the ID from
' the caller. Updates either set every column or build the SET list from SqlParameter names the
' caller supplies. Every failure except a thread abort is rethrown as an ApplicationException that
' names the class, the operation and the table, with the original as the inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingCarrier

	Friend Shared Function Insert(ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String) As Integer
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Insert"

		Try

			strSQL = "INSERT INTO [ShippingCarrier] ([Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [HQID], [Code]) VALUES (@Name, @URL, @TrackingURL, @ShippingURL, @LastUpdated, @HQID, @Code)"

			' The connection is opened here and used for both commands, so the identity read below
			' sees the insert made in this session.
			Using cdConnection As New SqlConnection(Settings.RmsConnectionString)
				cdConnection.Open()
				Using cmSQLCommand As New SqlCommand(strSQL, cdConnection)
					' Each command is given 15 seconds instead of the SqlClient default of 30.
					cmSQLCommand.CommandTimeout = 15
					' The NVarChar parameters have no size, so SqlClient takes the size from the
					' string value. A Nothing string leaves the parameter without a value, and
					' SqlClient then reports it as not supplied, so the command fails.
					cmSQLCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cmSQLCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					cmSQLCommand.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					cmSQLCommand.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					' A missing date is sent as DBNull so the column is stored as NULL. The Else
					' branch boxes the Date the nullable holds.
					If Not dtLastUpdated.HasValue Then
						cmSQLCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cmSQLCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					cmSQLCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					cmSQLCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cmSQLCommand.ExecuteNonQuery()
				End Using
				' @@Identity is scoped to the session, so this command has to run on the
				' connection that did the insert. A fresh connection would return NULL, the
				' conversion below would fail, and the catch would wrap that failure.
				Using scLastID As New SqlCommand("SELECT @@Identity", cdConnection)
					scLastID.CommandTimeout = 15
					' @@Identity comes back as a numeric value, which CType narrows to Integer.
					' For example, a new row given identity 42 yields Decimal 42, which becomes
					' 42. A value outside the Integer range would raise an OverflowException,
					' which the catch wraps.
					Insert = CType(scLastID.ExecuteScalar, Integer)
				End Using
				' The Using block disposes the connection even when an exception skips this Close.
				cdConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it keeps its type and is not turned into an
			' ApplicationException by the next handler.
			Throw
		Catch ex As Exception
			' The message is prefixed with the class, the operation and the table. The original
			' exception is kept as InnerException for its stack trace.
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error inserting record to table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Inserts a row whose ID is chosen by the caller, on a connection the method opens and closes
	''' itself. No identity is read back because the caller already knows the key. A duplicate ID
	''' surfaces as a wrapped SqlException.
	''' </summary>
	Friend Shared Sub Insert(ByVal intID As Integer, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Insert"

		Try

			strSQL = "INSERT INTO [ShippingCarrier] ([ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [HQID], [Code]) VALUES (@ID, @Name, @URL, @TrackingURL, @ShippingURL, @LastUpdated, @HQID, @Code)"

			Using cdConnection As New SqlConnection(Settings.RmsConnectionString)
				cdConnection.Open()
				Using cmSQLCommand As New SqlCommand(strSQL, cdConnection)
					cmSQLCommand.CommandTimeout = 15
					cmSQLCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmSQLCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cmSQLCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					cmSQLCommand.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					cmSQLCommand.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						cmSQLCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cmSQLCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					cmSQLCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					cmSQLCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cmSQLCommand.ExecuteNonQuery()
				End Using
				cdConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error inserting record to table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Same insert as the self-connecting function, run on the caller's connection. That connection
	''' must already be open, and it is left open afterwards.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String) As Integer
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Insert"

		Try

			strSQL = "INSERT INTO [ShippingCarrier] ([Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [HQID], [Code]) VALUES (@Name, @URL, @TrackingURL, @ShippingURL, @LastUpdated, @HQID, @Code)"

			' Only the command is disposed here; the caller still owns the connection.
			Using cmSQLCommand As New SqlCommand(strSQL, scConnection)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					.ExecuteNonQuery()
				End With
			End Using
			' The identity read shares the caller's connection, so it returns the identity from
			' the insert just made in that session.
			Using scLastID As New SqlCommand("SELECT @@Identity", scConnection)
				With scLastID
					.CommandTimeout = 15
					Insert = CType(.ExecuteScalar, Integer)
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error inserting record to table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Explicit-ID insert on the caller's open connection. The method does not open, close or
	''' dispose the connection.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Insert"

		Try

			strSQL = "INSERT INTO [ShippingCarrier] ([ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [HQID], [Code]) VALUES (@ID, @Name, @URL, @TrackingURL, @ShippingURL, @LastUpdated, @HQID, @Code)"

			Using cmSQLCommand As New SqlCommand(strSQL, scConnection)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					.ExecuteNonQuery()
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error inserting record to table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Identity-returning insert that runs inside the caller's transaction. The row and the
	''' returned ID take effect only when the caller commits. A rollback discards the row even
	''' though its ID was already returned.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String) As Integer
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Insert"

		Try

			strSQL = "INSERT INTO [ShippingCarrier] ([Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [HQID], [Code]) VALUES (@Name, @URL, @TrackingURL, @ShippingURL, @LastUpdated, @HQID, @Code)"

			' SqlClient requires every command on a connection with a pending local transaction to
			' carry that transaction, so it is passed to both commands here.
			Using cmSQLCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					.ExecuteNonQuery()
				End With
			End Using
			' The identity read also takes the transaction. Without it SqlClient would refuse to
			' run the command on this connection.
			Using scLastID As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				With scLastID
					.CommandTimeout = 15
					Insert = CType(.ExecuteScalar, Integer)
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error inserting record to table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Explicit-ID insert inside the caller's transaction. Commit and rollback stay with the
	''' caller.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Insert"

		Try

			strSQL = "INSERT INTO [ShippingCarrier] ([ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [HQID], [Code]) VALUES (@ID, @Name, @URL, @TrackingURL, @ShippingURL, @LastUpdated, @HQID, @Code)"

			Using cmSQLCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					.ExecuteNonQuery()
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error inserting record to table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Overwrites every column of the row matching intID, on a connection the method opens itself.
	''' If no row matches, ExecuteNonQuery affects 0 rows; that count is ignored, so the call still
	''' completes without error.
	''' </summary>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Update"

		Try

			strSQL = "UPDATE [ShippingCarrier] SET [Name] = @Name, [URL] = @URL, [TrackingURL] = @TrackingURL, [ShippingURL] = @ShippingURL, [LastUpdated] = @LastUpdated, [HQID] = @HQID, [Code] = @Code WHERE [ID] = @ID"

			Using cdConnection As New SqlConnection(Settings.RmsConnectionString)
				cdConnection.Open()
				Using cmSQLCommand As New SqlCommand(strSQL, cdConnection)
					cmSQLCommand.CommandTimeout = 15
					cmSQLCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmSQLCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cmSQLCommand.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					cmSQLCommand.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					cmSQLCommand.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						cmSQLCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cmSQLCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					cmSQLCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					cmSQLCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					' The count of affected rows is not returned, so callers cannot tell whether a
					' row was changed.
					cmSQLCommand.ExecuteNonQuery()
				End Using
				cdConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error updating record in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	Friend Shared Sub Update(ByVal intID As Integer, ParamArray aspParams() As SqlParameter)
		Dim lstCols As New List(Of String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Update"

		Try

			' With an empty array lstCols stays empty. The statement then reads SET WHERE, which
			' the server rejects, and the rejection arrives as a wrapped error.
			For Each spParam As SqlParameter In aspParams
				' This exception is thrown inside the Try block, so the catch below wraps it again
				' and adds the class and operation prefix.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' TrimStart removes every leading @, not only the first one, before the name is
				' put in brackets as the column.
				lstCols.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' The column list comes from parameter names rather than a fixed text, so each name
			' must match a real column of ShippingCarrier or the server rejects the statement.
			strSQL = "UPDATE [ShippingCarrier] SET " & String.Join(", ", lstCols.ToArray) & " WHERE [ID] = @ID"

			Using cdConnection As New SqlConnection(Settings.RmsConnectionString)
				cdConnection.Open()
				Using cmSQLCommand As New SqlCommand(strSQL, cdConnection)
					cmSQLCommand.CommandTimeout = 15
					' @ID is added by the method itself, so a caller parameter named @ID would
					' repeat it in the collection.
					cmSQLCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' A SqlParameter can belong to only one parameter collection at a time.
					' Passing a parameter that is still attached to another command makes AddRange
					' throw, so callers need fresh parameter objects for each call.
					cmSQLCommand.Parameters.AddRange(aspParams)
					cmSQLCommand.ExecuteNonQuery()
				End Using
				cdConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error updating record in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Full-column update on the caller's open connection, which is left open afterwards.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Update"

		Try

			strSQL = "UPDATE [ShippingCarrier] SET [Name] = @Name, [URL] = @URL, [TrackingURL] = @TrackingURL, [ShippingURL] = @ShippingURL, [LastUpdated] = @LastUpdated, [HQID] = @HQID, [Code] = @Code WHERE [ID] = @ID"

			Using cmSQLCommand As New SqlCommand(strSQL, scConnection)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					.ExecuteNonQuery()
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error updating record in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Column-selective update on the caller's open connection. It builds the statement by the same
	''' name-to-column rules as the self-connecting version.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ParamArray aspParams() As SqlParameter)
		Dim lstCols As New List(Of String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Update"

		Try

			' Each name is checked for its leading @ before any SQL runs, so a bad name aborts the
			' call before the server is contacted.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstCols.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' The parameters keep the order the caller gave them. For example, (@Code, @Name)
			' gives SET [Code] = @Code, [Name] = @Name.
			strSQL = "UPDATE [ShippingCarrier] SET " & String.Join(", ", lstCols.ToArray) & " WHERE [ID] = @ID"

			Using cmSQLCommand As New SqlCommand(strSQL, scConnection)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's parameters are added after @ID, and they stay attached to this
					' command's collection until the command is disposed.
					.Parameters.AddRange(aspParams)
					.ExecuteNonQuery()
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error updating record in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Full-column update inside the caller's transaction. The change becomes visible to other
	''' sessions only when the caller commits.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strName As String, ByVal strURL As String, ByVal strTrackingURL As String, ByVal strShippingURL As String, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Update"

		Try

			strSQL = "UPDATE [ShippingCarrier] SET [Name] = @Name, [URL] = @URL, [TrackingURL] = @TrackingURL, [ShippingURL] = @ShippingURL, [LastUpdated] = @LastUpdated, [HQID] = @HQID, [Code] = @Code WHERE [ID] = @ID"

			Using cmSQLCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					.Parameters.Add("@URL", SqlDbType.NVarChar).Value = strURL
					.Parameters.Add("@TrackingURL", SqlDbType.NVarChar).Value = strTrackingURL
					.Parameters.Add("@ShippingURL", SqlDbType.NVarChar).Value = strShippingURL
					If Not dtLastUpdated.HasValue Then
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					End If
					.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					.ExecuteNonQuery()
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error updating record in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Column-selective update inside the caller's transaction. It uses the same name-to-column
	''' rules and the same checks as the other ParamArray overloads.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ParamArray aspParams() As SqlParameter)
		Dim lstCols As New List(Of String)
		Dim strSQL As String
		Const CONST_ERROR_NAME As String = "Update"

		Try

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstCols.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			strSQL = "UPDATE [ShippingCarrier] SET " & String.Join(", ", lstCols.ToArray) & " WHERE [ID] = @ID"

			' The transaction must be the one currently open on scConnection, or SqlClient refuses
			' to run the command.
			Using cmSQLCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				With cmSQLCommand
					.CommandTimeout = 15
					.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' Parameter values are sent exactly as the caller set them, so a NULL column
					' needs DBNull.Value rather than Nothing.
					.Parameters.AddRange(aspParams)
					.ExecuteNonQuery()
				End With
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier" & "." & CONST_ERROR_NAME & ": Error updating record in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub

End Class
