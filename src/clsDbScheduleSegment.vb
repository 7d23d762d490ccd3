' Reads and writes rows of the ScheduleSegment table through parameterized SQL, with Insert and
' Update overloads in three connection modes: the method opens and closes its own connection from
' Settings.RmsConnectionString, it uses an open connection the caller owns, or it uses that
' connection plus the caller's transaction. Insert overloads without an ID let the database assign
' one and return it by running SELECT @@Identity on the same connection right after the insert.
' Update overloads either set every column or build the SET list from the names of caller-supplied
' parameters. Every method rethrows ThreadAbortException unchanged and wraps any other error in an
' ApplicationException prefixed with its own method name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbScheduleSegment

	Friend Shared Function Insert( _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date) _
			As Integer
		
		Try
			Dim strSQL As String = _
				"INSERT INTO [ScheduleSegment] " & _
				"([HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
				"[EndTime]) " & _
				"VALUES (@HQID, @ScheduleID, @StartDay, @EndDay, @StartTime, " & _
				"@EndTime)"

			' The connection is declared outside the Using statement, but Using scConnection still
			' disposes it when the block ends, including when a command throws.
			Dim scConnection As SqlConnection = _
				New SqlConnection(Settings.RmsConnectionString)

			Using scConnection
				scConnection.Open()

				Using cmdCommand As SqlCommand = _
					New SqlCommand(strSQL, scConnection)

					' The timeout is in seconds. A command that runs longer raises a SqlException,
					' which the catch below wraps.
					cmdCommand.CommandTimeout = 15

					cmdCommand.Parameters.Add("@HQID", _
						SqlDbType.Int).Value = intHQID

					cmdCommand.Parameters.Add("@ScheduleID", _
						SqlDbType.Int).Value = intScheduleID

					cmdCommand.Parameters.Add("@StartDay", _
						SqlDbType.Int).Value = intStartDay

					cmdCommand.Parameters.Add("@EndDay", _
						SqlDbType.Int).Value = intEndDay

					' These values are sent as SQL DateTime, which starts at the year 1753. An
					' unset Date (1 January of year 1) therefore fails when the parameter is sent,
					' and the error is wrapped like any other.
					cmdCommand.Parameters.Add("@StartTime", _
						SqlDbType.DateTime).Value = dtStartTime

					cmdCommand.Parameters.Add("@EndTime", _
						SqlDbType.DateTime).Value = dtEndTime

					cmdCommand.ExecuteNonQuery()
				End Using

				' This must run on the same connection and after the insert. On a new connection
				' it would belong to a different session and not return this row's ID.
				Using cmdCommand As SqlCommand = _
					New SqlCommand("SELECT @@Identity", scConnection)

					cmdCommand.CommandTimeout = 15
					' Assigning to the function name sets the return value. On any exception this
					' line is skipped and nothing is returned, because the error is rethrown.
					Insert = CType(cmdCommand.ExecuteScalar(), Integer)
				End Using

				' The explicit Close is redundant with the disposal done by End Using, but it is
				' harmless.
				scConnection.Close()
			End Using

		Catch Ex As ThreadAbortException
			' This clause must come before the general Exception clause. Otherwise the abort would
			' be caught there and wrapped. A bare Throw keeps the original stack trace.
			Throw

		Catch Ex As Exception
			' The original exception is kept as InnerException, so callers can still inspect the
			' SqlException details behind the prefixed message.
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Insert: Error inserting record to table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Function

	
	''' <summary>
	''' Inserts one segment with an [ID] chosen by the caller, on a private connection. No identity
	''' lookup is made, so nothing is returned.
	''' </summary>
	Friend Shared Sub Insert( _
			ByVal intID As Integer, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date)
		
		Try
			Dim strSQL As String = _
				"INSERT INTO [ScheduleSegment] " & _
				"([ID], [HQID], [ScheduleID], [StartDay], [EndDay], " & _
				"[StartTime], [EndTime]) " & _
				"VALUES (@ID, @HQID, @ScheduleID, @StartDay, @EndDay, " & _
				"@StartTime, @EndTime)"

			Dim scConnection As SqlConnection = _
				New SqlConnection(Settings.RmsConnectionString)

			Using scConnection
				scConnection.Open()

				Using cmdCommand As SqlCommand = _
					New SqlCommand(strSQL, scConnection)

					cmdCommand.CommandTimeout = 15

					cmdCommand.Parameters.Add("@ID", _
						SqlDbType.Int).Value = intID

					cmdCommand.Parameters.Add("@HQID", _
						SqlDbType.Int).Value = intHQID

					cmdCommand.Parameters.Add("@ScheduleID", _
						SqlDbType.Int).Value = intScheduleID

					cmdCommand.Parameters.Add("@StartDay", _
						SqlDbType.Int).Value = intStartDay

					cmdCommand.Parameters.Add("@EndDay", _
						SqlDbType.Int).Value = intEndDay

					cmdCommand.Parameters.Add("@StartTime", _
						SqlDbType.DateTime).Value = dtStartTime

					cmdCommand.Parameters.Add("@EndTime", _
						SqlDbType.DateTime).Value = dtEndTime

					cmdCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Insert: Error inserting record to table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	''' <summary>
	''' Same insert as the self-connecting version, but on a connection the caller supplies and
	''' still owns: it must already be open, and it is neither closed nor disposed here. A closed
	''' connection makes ExecuteNonQuery throw InvalidOperationException, which comes back wrapped.
	''' </summary>
	Friend Shared Function Insert( _
			ByVal scConnection As SqlConnection, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date) _
			As Integer
		
		Try
			Dim strSQL As String = _
				"INSERT INTO [ScheduleSegment] " & _
				"([HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
				"[EndTime]) " & _
				"VALUES (@HQID, @ScheduleID, @StartDay, @EndDay, @StartTime, " & _
				"@EndTime)"

			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@HQID", _
					SqlDbType.Int).Value = intHQID

				cmdCommand.Parameters.Add("@ScheduleID", _
					SqlDbType.Int).Value = intScheduleID

				cmdCommand.Parameters.Add("@StartDay", _
					SqlDbType.Int).Value = intStartDay

				cmdCommand.Parameters.Add("@EndDay", _
					SqlDbType.Int).Value = intEndDay

				cmdCommand.Parameters.Add("@StartTime", _
					SqlDbType.DateTime).Value = dtStartTime

				cmdCommand.Parameters.Add("@EndTime", _
					SqlDbType.DateTime).Value = dtEndTime

				cmdCommand.ExecuteNonQuery()
			End Using

			' Reusing the caller's connection keeps the identity query in the same session as the
			' insert above. Other work the caller runs on that connection between the two calls
			' could change @@Identity, but nothing else runs between them here.
			Using cmdCommand As SqlCommand = _
				New SqlCommand("SELECT @@Identity", scConnection)

				cmdCommand.CommandTimeout = 15
				Insert = CType(cmdCommand.ExecuteScalar(), Integer)
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Insert: Error inserting record to table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Function

	
	''' <summary>
	''' Inserts with a caller-chosen [ID] on the caller's open connection, which is left open
	''' afterwards.
	''' </summary>
	Friend Shared Sub Insert( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date)
		
		Try
			Dim strSQL As String = _
				"INSERT INTO [ScheduleSegment] " & _
				"([ID], [HQID], [ScheduleID], [StartDay], [EndDay], " & _
				"[StartTime], [EndTime]) " & _
				"VALUES (@ID, @HQID, @ScheduleID, @StartDay, @EndDay, " & _
				"@StartTime, @EndTime)"

			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@ID", _
					SqlDbType.Int).Value = intID

				cmdCommand.Parameters.Add("@HQID", _
					SqlDbType.Int).Value = intHQID

				cmdCommand.Parameters.Add("@ScheduleID", _
					SqlDbType.Int).Value = intScheduleID

				cmdCommand.Parameters.Add("@StartDay", _
					SqlDbType.Int).Value = intStartDay

				cmdCommand.Parameters.Add("@EndDay", _
					SqlDbType.Int).Value = intEndDay

				cmdCommand.Parameters.Add("@StartTime", _
					SqlDbType.DateTime).Value = dtStartTime

				cmdCommand.Parameters.Add("@EndTime", _
					SqlDbType.DateTime).Value = dtEndTime

				cmdCommand.ExecuteNonQuery()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Insert: Error inserting record to table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	''' <summary>
	''' Insert inside the caller's transaction. Both the INSERT and the identity SELECT are built
	''' with stTransaction, because SqlCommand refuses to run on a connection with a pending local
	''' transaction unless the command is enlisted in it. The returned ID is valid only if the
	''' caller commits; after a rollback the row is gone but the caller still holds the number.
	''' </summary>
	Friend Shared Function Insert( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date) _
			As Integer
		
		Try
			Dim strSQL As String = _
				"INSERT INTO [ScheduleSegment] " & _
				"([HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
				"[EndTime]) " & _
				"VALUES (@HQID, @ScheduleID, @StartDay, @EndDay, @StartTime, " & _
				"@EndTime)"

			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@HQID", _
					SqlDbType.Int).Value = intHQID

				cmdCommand.Parameters.Add("@ScheduleID", _
					SqlDbType.Int).Value = intScheduleID

				cmdCommand.Parameters.Add("@StartDay", _
					SqlDbType.Int).Value = intStartDay

				cmdCommand.Parameters.Add("@EndDay", _
					SqlDbType.Int).Value = intEndDay

				cmdCommand.Parameters.Add("@StartTime", _
					SqlDbType.DateTime).Value = dtStartTime

				cmdCommand.Parameters.Add("@EndTime", _
					SqlDbType.DateTime).Value = dtEndTime

				cmdCommand.ExecuteNonQuery()
			End Using

			' The transaction is passed here too. Without it, this command would throw
			' InvalidOperationException while the transaction is open.
			Using cmdCommand As SqlCommand = _
				New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				Insert = CType(cmdCommand.ExecuteScalar(), Integer)
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Insert: Error inserting record to table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Function

	
	''' <summary>
	''' Inserts with a caller-chosen [ID] inside the caller's transaction. Committing or rolling
	''' back is left entirely to the caller.
	''' </summary>
	Friend Shared Sub Insert( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date)
		
		Try
			Dim strSQL As String = _
				"INSERT INTO [ScheduleSegment] " & _
				"([ID], [HQID], [ScheduleID], [StartDay], [EndDay], " & _
				"[StartTime], [EndTime]) " & _
				"VALUES (@ID, @HQID, @ScheduleID, @StartDay, @EndDay, " & _
				"@StartTime, @EndTime)"

			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@ID", _
					SqlDbType.Int).Value = intID

				cmdCommand.Parameters.Add("@HQID", _
					SqlDbType.Int).Value = intHQID

				cmdCommand.Parameters.Add("@ScheduleID", _
					SqlDbType.Int).Value = intScheduleID

				cmdCommand.Parameters.Add("@StartDay", _
					SqlDbType.Int).Value = intStartDay

				cmdCommand.Parameters.Add("@EndDay", _
					SqlDbType.Int).Value = intEndDay

				cmdCommand.Parameters.Add("@StartTime", _
					SqlDbType.DateTime).Value = dtStartTime

				cmdCommand.Parameters.Add("@EndTime", _
					SqlDbType.DateTime).Value = dtEndTime

				cmdCommand.ExecuteNonQuery()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Insert: Error inserting record to table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub


	''' <summary>
	''' Overwrites all six data columns of the row whose [ID] equals intID, on a private connection.
	''' If no row matches, zero rows are affected and no error is raised, because the affected-row
	''' count from ExecuteNonQuery is discarded.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal intID As Integer, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date)
		
		Try
			Dim strSQL As String = _
				"UPDATE [ScheduleSegment] SET " & _
				"[HQID] = @HQID, [ScheduleID] = @ScheduleID, [StartDay] = @StartDay, [EndDay] = @EndDay, [StartTime] = @StartTime, " & _
				"[EndTime] = @EndTime " & _
				"WHERE [ID] = @ID"

			Dim scConnection As SqlConnection = _
				New SqlConnection(Settings.RmsConnectionString)

			Using scConnection
				scConnection.Open()

				Using cmdCommand As SqlCommand = _
					New SqlCommand(strSQL, scConnection)

					cmdCommand.CommandTimeout = 15

					cmdCommand.Parameters.Add("@ID", _
						SqlDbType.Int).Value = intID

					cmdCommand.Parameters.Add("@HQID", _
						SqlDbType.Int).Value = intHQID

					cmdCommand.Parameters.Add("@ScheduleID", _
						SqlDbType.Int).Value = intScheduleID

					cmdCommand.Parameters.Add("@StartDay", _
						SqlDbType.Int).Value = intStartDay

					cmdCommand.Parameters.Add("@EndDay", _
						SqlDbType.Int).Value = intEndDay

					cmdCommand.Parameters.Add("@StartTime", _
						SqlDbType.DateTime).Value = dtStartTime

					cmdCommand.Parameters.Add("@EndTime", _
						SqlDbType.DateTime).Value = dtEndTime

					cmdCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Update: Error updating record in table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	Friend Shared Sub Update( _
			ByVal intID As Integer, _
			ParamArray ByVal aspParams() As SqlParameter)
		
		Try
			Dim lsSets As List(Of String) = New List(Of String)

			For Each spParam As SqlParameter In aspParams
				' Names are checked before any SQL is built. The ApplicationException thrown here
				' is inside the Try, so the general catch wraps it again with the Update prefix.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				Else
					' TrimStart removes every leading "@", so a name such as "@@X" maps to column
					' [X] but still binds to "@@X". Column names come only from parameter names,
					' never from their values.
					lsSets.Add("[" & spParam.ParameterName.TrimStart( _
						New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSQL As String = _
				"UPDATE [ScheduleSegment] " & _
				"SET " & _
				String.Join(", ", lsSets.ToArray()) & " " & _
				"WHERE [ID] = @ID"

			Dim scConnection As SqlConnection = _
				New SqlConnection(Settings.RmsConnectionString)

			Using scConnection
				scConnection.Open()

				Using cmdCommand As SqlCommand = _
					New SqlCommand(strSQL, scConnection)

					cmdCommand.CommandTimeout = 15

					' @ID is added here for the WHERE clause, separately from the caller's list.
					' Rows are still matched only by intID.
					cmdCommand.Parameters.Add("@ID", _
						SqlDbType.Int).Value = intID

					' The caller's own parameter objects are added, supplying both the names used
					' in the SET list above and the values. Their SqlDbType and Value settings are
					' therefore the caller's responsibility.
					cmdCommand.Parameters.AddRange(aspParams)
					cmdCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Update: Error updating record in table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	''' <summary>
	''' Full-column update on the caller's open connection, which is left open. A missing [ID]
	''' affects zero rows without error.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date)
		
		Try
			Dim strSQL As String = _
				"UPDATE [ScheduleSegment] SET " & _
				"[HQID] = @HQID, [ScheduleID] = @ScheduleID, [StartDay] = @StartDay, [EndDay] = @EndDay, [StartTime] = @StartTime, " & _
				"[EndTime] = @EndTime " & _
				"WHERE [ID] = @ID"

			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@ID", _
					SqlDbType.Int).Value = intID

				cmdCommand.Parameters.Add("@HQID", _
					SqlDbType.Int).Value = intHQID

				cmdCommand.Parameters.Add("@ScheduleID", _
					SqlDbType.Int).Value = intScheduleID

				cmdCommand.Parameters.Add("@StartDay", _
					SqlDbType.Int).Value = intStartDay

				cmdCommand.Parameters.Add("@EndDay", _
					SqlDbType.Int).Value = intEndDay

				cmdCommand.Parameters.Add("@StartTime", _
					SqlDbType.DateTime).Value = dtStartTime

				cmdCommand.Parameters.Add("@EndTime", _
					SqlDbType.DateTime).Value = dtEndTime

				cmdCommand.ExecuteNonQuery()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Update: Error updating record in table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	
	''' <summary>
	''' Partial update on the caller's open connection. It builds the SET list from parameter names
	''' exactly as the self-connecting ParamArray overload does, including the rejection of names
	''' without "@" and the failure when the list is empty.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer, _
			ParamArray ByVal aspParams() As SqlParameter)
		
		Try
			Dim lsSets As List(Of String) = New List(Of String)

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				Else
					lsSets.Add("[" & spParam.ParameterName.TrimStart( _
						New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSQL As String = _
				"UPDATE [ScheduleSegment] " & _
				"SET " & _
				String.Join(", ", lsSets.ToArray()) & " " & _
				"WHERE [ID] = @ID"

			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@ID", _
					SqlDbType.Int).Value = intID

				' The caller's parameter objects join this command's collection alongside the @ID
				' parameter added above.
				cmdCommand.Parameters.AddRange(aspParams)
				cmdCommand.ExecuteNonQuery()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Update: Error updating record in table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	
	''' <summary>
	''' Full-column update enlisted in the caller's transaction. The change becomes permanent only
	''' when the caller commits.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer, _
			ByVal intHQID As Integer, _
			ByVal intScheduleID As Integer, _
			ByVal intStartDay As Integer, _
			ByVal intEndDay As Integer, _
			ByVal dtStartTime As Date, _
			ByVal dtEndTime As Date)
		
		Try
			Dim strSQL As String = _
				"UPDATE [ScheduleSegment] SET " & _
				"[HQID] = @HQID, [ScheduleID] = @ScheduleID, [StartDay] = @StartDay, [EndDay] = @EndDay, [StartTime] = @StartTime, " & _
				"[EndTime] = @EndTime " & _
				"WHERE [ID] = @ID"

			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@ID", _
					SqlDbType.Int).Value = intID

				cmdCommand.Parameters.Add("@HQID", _
					SqlDbType.Int).Value = intHQID

				cmdCommand.Parameters.Add("@ScheduleID", _
					SqlDbType.Int).Value = intScheduleID

				cmdCommand.Parameters.Add("@StartDay", _
					SqlDbType.Int).Value = intStartDay

				cmdCommand.Parameters.Add("@EndDay", _
					SqlDbType.Int).Value = intEndDay

				cmdCommand.Parameters.Add("@StartTime", _
					SqlDbType.DateTime).Value = dtStartTime

				cmdCommand.Parameters.Add("@EndTime", _
					SqlDbType.DateTime).Value = dtEndTime

				cmdCommand.ExecuteNonQuery()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Update: Error updating record in table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	
	''' <summary>
	''' Partial update built from parameter names and enlisted in the caller's transaction. The
	''' rules on "@" prefixes and on an empty list are the same as in the other ParamArray
	''' overloads.
	''' </summary>
	Friend Shared Sub Update( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer, _
			ParamArray ByVal aspParams() As SqlParameter)
		
		Try
			Dim lsSets As List(Of String) = New List(Of String)

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				Else
					lsSets.Add("[" & spParam.ParameterName.TrimStart( _
						New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSQL As String = _
				"UPDATE [ScheduleSegment] " & _
				"SET " & _
				String.Join(", ", lsSets.ToArray()) & " " & _
				"WHERE [ID] = @ID"

			' The transaction must be attached to the command, or SqlCommand throws while the
			' connection has a pending transaction.
			Using cmdCommand As SqlCommand = _
				New SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@ID", _
					SqlDbType.Int).Value = intID

				cmdCommand.Parameters.AddRange(aspParams)
				cmdCommand.ExecuteNonQuery()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.Update: Error updating record in table " & _
				"""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Sub

	
	''' <summary>
	''' Returns the first row that a query without WHERE or ORDER BY produces, so which segment
	''' comes back is whatever order the server returns. An empty table yields Nothing.
	''' </summary>
	Friend Shared Function GetDataRow() _
			As clsDrScheduleSegment
		
		' Nothing is the result whenever the table is empty. The catch below rethrows rather than
		' returning, so Nothing never stands for an error.
		GetDataRow = Nothing

		Try
			' [DBTimeStamp] is read here but is never written by the Insert or Update statements
			' above.
			Dim strSQL As String = _
				"SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], " & _
				"[StartTime], [EndTime], [DBTimeStamp] " & _
				"FROM [ScheduleSegment]"

			Dim scConnection As SqlConnection = _
				New SqlConnection(Settings.RmsConnectionString)

			Using scConnection
				scConnection.Open()

				Using cmdCommand As SqlCommand = _
					New SqlCommand(strSQL, scConnection)

					cmdCommand.CommandTimeout = 15

					Using daAdapter As SqlDataAdapter = _
						New SqlDataAdapter(cmdCommand)

						Using dtData As clsDtScheduleSegment = _
							New clsDtScheduleSegment

							' Fill loads every row of the table, even though only the first is
							' kept. The connection was opened above, so Fill leaves it open, and
							' the explicit Close below ends it.
							daAdapter.Fill(dtData)
							' The first row is cast to the nested clsDrScheduleSegment type. If
							' rows exist, this cast fails unless the filled table produced rows of
							' that type, and a failed cast is wrapped by the catch below.
							If dtData.Rows.Count > 0 Then _
								GetDataRow = CType(dtData.Rows(0), clsDbScheduleSegment.clsDrScheduleSegment)
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch Ex As ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbScheduleSegment.GetDataRow: Error retrieving data from " & _
				"table ""ScheduleSegment"": " & Ex.Message, Ex)

		End Try
	End Function

End Class
