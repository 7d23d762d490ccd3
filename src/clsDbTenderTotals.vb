Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderTotals

#Region " Insert "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Inserts a record into the "TenderTotals" table.
	''' </summary>
	''' <param name="intStoreID">A value for the "StoreID"-field (type:int(10)).</param>
	''' <param name="intBatchNumber">A value for the "BatchNumber"-field (type:int(10)).</param>
	''' <param name="intTenderID">A value for the "TenderID"-field (type:int(10)).</param>
	''' <param name="decOpen">A value for the "Open"-field (type:decimal(9,2)).</param>
	''' <param name="decShift">A value for the "Shift"-field (type:decimal(9,2)).</param>
	''' <param name="decClose">A value for the "Close"-field (type:decimal(9,2)).</param>
	''' <param name="intCount">A value for the "Count"-field (type:int(10)).</param>
	''' <param name="decOpenForeign">A value for the "OpenForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decCloseForeign">A value for the "CloseForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftForeign">A value for the "ShiftForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftRoundingError">A value for the "ShiftRoundingError"-field (type:decimal(9,2)).</param>
	''' <param name="intID">A value for the "ID"-field (type:int(10)) Primary Key.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Insert( _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal intTenderID As Integer, _
	 ByVal decOpen As Decimal, _
	 ByVal decShift As Decimal, _
	 ByVal decClose As Decimal, _
	 ByVal intCount As Integer, _
	 ByVal decOpenForeign As Decimal, _
	 ByVal decCloseForeign As Decimal, _
	 ByVal decShiftForeign As Decimal, _
	 ByVal decShiftRoundingError As Decimal, _
	 ByVal intID As Integer _
	 )

		' Wraps the whole insert so any failure reaches the caller as an ApplicationException that
		' names this method and table and keeps the original exception as InnerException.
		Try

			' Every column, ID included, gets its value from a parameter. If ID is the primary
			' key, as documented above, a duplicate ID fails at the server and arrives here
			' wrapped.
			Dim strSql As String = "INSERT INTO [TenderTotals] ([StoreID], [BatchNumber], [TenderID], " & _
			 "[Open], [Shift], [Close], [Count], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], " & _
			 "[ID]) VALUES (@StoreID, @BatchNumber, @TenderID, @Open, @Shift, @Close, @Count, @OpenForeign, " & _
			 "@CloseForeign, @ShiftForeign, @ShiftRoundingError, @ID)"

			' This overload owns its connection. It opens one from Settings.RmsConnectionString
			' per call and disposes it even when the command throws.
			Using scDbConnection As New SqlConnection(Settings.RmsConnectionString)
				scDbConnection.Open()

				Using scDbCommand As New SqlCommand(strSql, scDbConnection)
					' Fifteen seconds, not the SqlClient default of 30. A slower server turns into
					' a timeout SqlException, which is then wrapped below.
					scDbCommand.CommandTimeout = 15
					' SqlClient matches parameters by name, so each name added here must match a
					' placeholder in strSql exactly; the order of the Add calls does not matter.
					scDbCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scDbCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					scDbCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
					' Money is a fixed-point type with four decimal places, so the decimal is sent
					' with at most four fractional digits.
					scDbCommand.Parameters.Add("@Open", SqlDbType.Money).Value = decOpen
					scDbCommand.Parameters.Add("@Shift", SqlDbType.Money).Value = decShift
					scDbCommand.Parameters.Add("@Close", SqlDbType.Money).Value = decClose
					scDbCommand.Parameters.Add("@Count", SqlDbType.Int).Value = intCount
					scDbCommand.Parameters.Add("@OpenForeign", SqlDbType.Money).Value = decOpenForeign
					scDbCommand.Parameters.Add("@CloseForeign", SqlDbType.Money).Value = decCloseForeign
					scDbCommand.Parameters.Add("@ShiftForeign", SqlDbType.Money).Value = decShiftForeign
					scDbCommand.Parameters.Add("@ShiftRoundingError", SqlDbType.Money).Value = decShiftRoundingError
					scDbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scDbCommand.ExecuteNonQuery()
				End Using

				' Redundant with the Using block, which disposes (and so closes) the connection
				' anyway; kept for symmetry.
				scDbConnection.Close()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' A ThreadAbortException is rethrown as is, so callers see the abort itself and not an
			' ApplicationException around it.
			Throw

		Catch odEx As Exception
			' The message is prefixed with method and table, e.g. "clsDbTenderTotals.Insert: Error
			' inserting record to table "TenderTotals": ..." followed by the server's text.
			Throw New System.ApplicationException("clsDbTenderTotals.Insert: Error inserting record to table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Inserts a record into the "TenderTotals" table.
	''' </summary>
	''' <param name="scConnection">An already opened SqlConnection object.</param>
	''' <param name="intStoreID">A value for the "StoreID"-field (type:int(10)).</param>
	''' <param name="intBatchNumber">A value for the "BatchNumber"-field (type:int(10)).</param>
	''' <param name="intTenderID">A value for the "TenderID"-field (type:int(10)).</param>
	''' <param name="decOpen">A value for the "Open"-field (type:decimal(9,2)).</param>
	''' <param name="decShift">A value for the "Shift"-field (type:decimal(9,2)).</param>
	''' <param name="decClose">A value for the "Close"-field (type:decimal(9,2)).</param>
	''' <param name="intCount">A value for the "Count"-field (type:int(10)).</param>
	''' <param name="decOpenForeign">A value for the "OpenForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decCloseForeign">A value for the "CloseForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftForeign">A value for the "ShiftForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftRoundingError">A value for the "ShiftRoundingError"-field (type:decimal(9,2)).</param>
	''' <param name="intID">A value for the "ID"-field (type:int(10)) Primary Key.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal intTenderID As Integer, _
	 ByVal decOpen As Decimal, _
	 ByVal decShift As Decimal, _
	 ByVal decClose As Decimal, _
	 ByVal intCount As Integer, _
	 ByVal decOpenForeign As Decimal, _
	 ByVal decCloseForeign As Decimal, _
	 ByVal decShiftForeign As Decimal, _
	 ByVal decShiftRoundingError As Decimal, _
	 ByVal intID As Integer _
	 )

		' Same statement as the overload above, but run on the caller's connection.
		Try

			Dim strSql As String = "INSERT INTO [TenderTotals] ([StoreID], [BatchNumber], [TenderID], " & _
			 "[Open], [Shift], [Close], [Count], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], " & _
			 "[ID]) VALUES (@StoreID, @BatchNumber, @TenderID, @Open, @Shift, @Close, @Count, @OpenForeign, " & _
			 "@CloseForeign, @ShiftForeign, @ShiftRoundingError, @ID)"

			' The caller owns scConnection: it must already be open, and it is neither opened,
			' closed nor disposed here. Only the command is disposed.
			Using scDbCommand As New SqlCommand(strSql, scConnection)
				scDbCommand.CommandTimeout = 15
				scDbCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scDbCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scDbCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
				scDbCommand.Parameters.Add("@Open", SqlDbType.Money).Value = decOpen
				scDbCommand.Parameters.Add("@Shift", SqlDbType.Money).Value = decShift
				scDbCommand.Parameters.Add("@Close", SqlDbType.Money).Value = decClose
				scDbCommand.Parameters.Add("@Count", SqlDbType.Int).Value = intCount
				scDbCommand.Parameters.Add("@OpenForeign", SqlDbType.Money).Value = decOpenForeign
				scDbCommand.Parameters.Add("@CloseForeign", SqlDbType.Money).Value = decCloseForeign
				scDbCommand.Parameters.Add("@ShiftForeign", SqlDbType.Money).Value = decShiftForeign
				scDbCommand.Parameters.Add("@ShiftRoundingError", SqlDbType.Money).Value = decShiftRoundingError
				scDbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scDbCommand.ExecuteNonQuery()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Lets a thread abort pass through unwrapped, as in the other overloads.
			Throw

		Catch odEx As Exception
			' Wrapping keeps the original exception as InnerException, so a SqlException's Number
			' and Errors stay reachable.
			Throw New System.ApplicationException("clsDbTenderTotals.Insert: Error inserting record to table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Inserts a record into the "TenderTotals" table.
	''' </summary>
	''' <param name="scConnection">An already opened SqlConnection object.</param>
	''' <param name="stTransaction">An already started SqlTransaction Object.</param>
	''' <param name="intStoreID">A value for the "StoreID"-field (type:int(10)).</param>
	''' <param name="intBatchNumber">A value for the "BatchNumber"-field (type:int(10)).</param>
	''' <param name="intTenderID">A value for the "TenderID"-field (type:int(10)).</param>
	''' <param name="decOpen">A value for the "Open"-field (type:decimal(9,2)).</param>
	''' <param name="decShift">A value for the "Shift"-field (type:decimal(9,2)).</param>
	''' <param name="decClose">A value for the "Close"-field (type:decimal(9,2)).</param>
	''' <param name="intCount">A value for the "Count"-field (type:int(10)).</param>
	''' <param name="decOpenForeign">A value for the "OpenForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decCloseForeign">A value for the "CloseForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftForeign">A value for the "ShiftForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftRoundingError">A value for the "ShiftRoundingError"-field (type:decimal(9,2)).</param>
	''' <param name="intID">A value for the "ID"-field (type:int(10)) Primary Key.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal intTenderID As Integer, _
	 ByVal decOpen As Decimal, _
	 ByVal decShift As Decimal, _
	 ByVal decClose As Decimal, _
	 ByVal intCount As Integer, _
	 ByVal decOpenForeign As Decimal, _
	 ByVal decCloseForeign As Decimal, _
	 ByVal decShiftForeign As Decimal, _
	 ByVal decShiftRoundingError As Decimal, _
	 ByVal intID As Integer _
	 )

		' Same insert, enlisted in the caller's transaction so it commits or rolls back with the
		' caller's other work.
		Try

			Dim strSql As String = "INSERT INTO [TenderTotals] ([StoreID], [BatchNumber], [TenderID], " & _
			 "[Open], [Shift], [Close], [Count], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], " & _
			 "[ID]) VALUES (@StoreID, @BatchNumber, @TenderID, @Open, @Shift, @Close, @Count, @OpenForeign, " & _
			 "@CloseForeign, @ShiftForeign, @ShiftRoundingError, @ID)"

			' stTransaction must have been begun on scConnection. If the connection has a pending
			' transaction and the command does not carry it, SqlClient refuses to execute the
			' command.
			Using scDbCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scDbCommand.CommandTimeout = 15
				scDbCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scDbCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scDbCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
				scDbCommand.Parameters.Add("@Open", SqlDbType.Money).Value = decOpen
				scDbCommand.Parameters.Add("@Shift", SqlDbType.Money).Value = decShift
				scDbCommand.Parameters.Add("@Close", SqlDbType.Money).Value = decClose
				scDbCommand.Parameters.Add("@Count", SqlDbType.Int).Value = intCount
				scDbCommand.Parameters.Add("@OpenForeign", SqlDbType.Money).Value = decOpenForeign
				scDbCommand.Parameters.Add("@CloseForeign", SqlDbType.Money).Value = decCloseForeign
				scDbCommand.Parameters.Add("@ShiftForeign", SqlDbType.Money).Value = decShiftForeign
				scDbCommand.Parameters.Add("@ShiftRoundingError", SqlDbType.Money).Value = decShiftRoundingError
				scDbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scDbCommand.ExecuteNonQuery()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Rethrown unchanged, as above. Rollback of stTransaction is left to the caller.
			Throw

		Catch odEx As Exception
			Throw New System.ApplicationException("clsDbTenderTotals.Insert: Error inserting record to table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub

#End Region	' Insert

#Region " Update "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Updates a record in the "TenderTotals" table.
	''' </summary>
	''' <param name="intStoreID">A value for the "StoreID"-field (type:int(10)).</param>
	''' <param name="intBatchNumber">A value for the "BatchNumber"-field (type:int(10)).</param>
	''' <param name="intTenderID">A value for the "TenderID"-field (type:int(10)).</param>
	''' <param name="decOpen">A value for the "Open"-field (type:decimal(9,2)).</param>
	''' <param name="decShift">A value for the "Shift"-field (type:decimal(9,2)).</param>
	''' <param name="decClose">A value for the "Close"-field (type:decimal(9,2)).</param>
	''' <param name="intCount">A value for the "Count"-field (type:int(10)).</param>
	''' <param name="decOpenForeign">A value for the "OpenForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decCloseForeign">A value for the "CloseForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftForeign">A value for the "ShiftForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftRoundingError">A value for the "ShiftRoundingError"-field (type:decimal(9,2)).</param>
	''' <param name="intID">A value for the "ID"-field (type:int(10)) Primary Key.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal intTenderID As Integer, _
	 ByVal decOpen As Decimal, _
	 ByVal decShift As Decimal, _
	 ByVal decClose As Decimal, _
	 ByVal intCount As Integer, _
	 ByVal decOpenForeign As Decimal, _
	 ByVal decCloseForeign As Decimal, _
	 ByVal decShiftForeign As Decimal, _
	 ByVal decShiftRoundingError As Decimal, _
	 ByVal intID As Integer _
	 )

		' Fixed-column update: every column, ID included, is overwritten with the values passed
		' in.
		Try

			' The SET list and the parameter names below must stay in step; a placeholder with no
			' matching parameter fails at the server.
			Dim strSql As String = "UPDATE [TenderTotals] SET [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, " & _
			 "[TenderID] = @TenderID, [Open] = @Open, [Shift] = @Shift, [Close] = @Close, [Count] = @Count, " & _
			 "[OpenForeign] = @OpenForeign, [CloseForeign] = @CloseForeign, [ShiftForeign] = @ShiftForeign, " & _
			 "[ShiftRoundingError] = @ShiftRoundingError, [ID] = @ID WHERE [ID] = @ID"

			' Own connection per call, opened and disposed here, as in the first Insert overload.
			Using scDbConnection As New SqlConnection(Settings.RmsConnectionString)
				scDbConnection.Open()

				Using scDbCommand As New SqlCommand(strSql, scDbConnection)
					scDbCommand.CommandTimeout = 15
					scDbCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scDbCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					scDbCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
					scDbCommand.Parameters.Add("@Open", SqlDbType.Money).Value = decOpen
					scDbCommand.Parameters.Add("@Shift", SqlDbType.Money).Value = decShift
					scDbCommand.Parameters.Add("@Close", SqlDbType.Money).Value = decClose
					scDbCommand.Parameters.Add("@Count", SqlDbType.Int).Value = intCount
					scDbCommand.Parameters.Add("@OpenForeign", SqlDbType.Money).Value = decOpenForeign
					scDbCommand.Parameters.Add("@CloseForeign", SqlDbType.Money).Value = decCloseForeign
					scDbCommand.Parameters.Add("@ShiftForeign", SqlDbType.Money).Value = decShiftForeign
					scDbCommand.Parameters.Add("@ShiftRoundingError", SqlDbType.Money).Value = decShiftRoundingError
					scDbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scDbCommand.ExecuteNonQuery()
				End Using

				' Redundant with the enclosing Using, which closes the connection on dispose.
				scDbConnection.Close()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch odEx As Exception
			' Same wrapping as Insert, with "Update" in the prefix.
			Throw New System.ApplicationException("clsDbTenderTotals.Update: Error updating record in table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Updates a record in the "TenderTotals" table.
	''' </summary>
	''' <param name="aspParams">An array of parameters (SqlParameter()) Column names corrspond with parameter names. Parameter names must begin with an "@" sign.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal ParamArray aspParams() As SqlParameter)

		' Dynamic update: the SET list is built only from the parameters passed in, so columns not
		' passed keep their values.
		Try

			' One "[Column] = @Column" fragment per parameter, in the order given.
			Dim listParams As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' Checked before any SQL is built. This ApplicationException is itself caught by
				' the Catch below and wrapped a second time.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The column name is the parameter name with its leading '@' removed. For example,
				' "@Count" gives "[Count] = @Count". Names must therefore match column names.
				listParams.Add("[" & spParam.ParameterName.TrimStart(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the statement ends at "SET " and the server rejects it, which
			' surfaces as a wrapped exception.
			Dim strSql As String = "UPDATE [TenderTotals] SET " & String.Join(", ", listParams.ToArray) & ""
			If listParams.Contains("[ID] = @ID") Then strSql &= " WHERE [ID] = @ID"

			Using scDbConnection As New SqlConnection(Settings.RmsConnectionString)
				scDbConnection.Open()

				Using scDbCommand As New SqlCommand(strSql, scDbConnection)
					scDbCommand.CommandTimeout = 15
					' A SqlParameter can belong to only one parameter collection at a time. The
					' objects passed in stay attached to this command, so reusing them in another
					' command throws.
					scDbCommand.Parameters.AddRange(aspParams)
					scDbCommand.ExecuteNonQuery()
				End Using

				' Redundant with the enclosing Using.
				scDbConnection.Close()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch odEx As Exception
			' Covers both the '@' check and server errors.
			Throw New System.ApplicationException("clsDbTenderTotals.Update: Error updating record in table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Updates a record in the "TenderTotals" table.
	''' </summary>
	''' <param name="scConnection">An already opened SqlConnection object.</param>
	''' <param name="intStoreID">A value for the "StoreID"-field (type:int(10)).</param>
	''' <param name="intBatchNumber">A value for the "BatchNumber"-field (type:int(10)).</param>
	''' <param name="intTenderID">A value for the "TenderID"-field (type:int(10)).</param>
	''' <param name="decOpen">A value for the "Open"-field (type:decimal(9,2)).</param>
	''' <param name="decShift">A value for the "Shift"-field (type:decimal(9,2)).</param>
	''' <param name="decClose">A value for the "Close"-field (type:decimal(9,2)).</param>
	''' <param name="intCount">A value for the "Count"-field (type:int(10)).</param>
	''' <param name="decOpenForeign">A value for the "OpenForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decCloseForeign">A value for the "CloseForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftForeign">A value for the "ShiftForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftRoundingError">A value for the "ShiftRoundingError"-field (type:decimal(9,2)).</param>
	''' <param name="intID">A value for the "ID"-field (type:int(10)) Primary Key.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal intTenderID As Integer, _
	 ByVal decOpen As Decimal, _
	 ByVal decShift As Decimal, _
	 ByVal decClose As Decimal, _
	 ByVal intCount As Integer, _
	 ByVal decOpenForeign As Decimal, _
	 ByVal decCloseForeign As Decimal, _
	 ByVal decShiftForeign As Decimal, _
	 ByVal decShiftRoundingError As Decimal, _
	 ByVal intID As Integer _
	 )

		' Fixed-column update on the caller's open connection.
		Try

			Dim strSql As String = "UPDATE [TenderTotals] SET [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, " & _
			 "[TenderID] = @TenderID, [Open] = @Open, [Shift] = @Shift, [Close] = @Close, [Count] = @Count, " & _
			 "[OpenForeign] = @OpenForeign, [CloseForeign] = @CloseForeign, [ShiftForeign] = @ShiftForeign, " & _
			 "[ShiftRoundingError] = @ShiftRoundingError, [ID] = @ID WHERE [ID] = @ID"

			' scConnection is neither opened nor closed here; the caller owns its lifetime.
			Using scDbCommand As New SqlCommand(strSql, scConnection)
				scDbCommand.CommandTimeout = 15
				scDbCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scDbCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scDbCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
				scDbCommand.Parameters.Add("@Open", SqlDbType.Money).Value = decOpen
				scDbCommand.Parameters.Add("@Shift", SqlDbType.Money).Value = decShift
				scDbCommand.Parameters.Add("@Close", SqlDbType.Money).Value = decClose
				scDbCommand.Parameters.Add("@Count", SqlDbType.Int).Value = intCount
				scDbCommand.Parameters.Add("@OpenForeign", SqlDbType.Money).Value = decOpenForeign
				scDbCommand.Parameters.Add("@CloseForeign", SqlDbType.Money).Value = decCloseForeign
				scDbCommand.Parameters.Add("@ShiftForeign", SqlDbType.Money).Value = decShiftForeign
				scDbCommand.Parameters.Add("@ShiftRoundingError", SqlDbType.Money).Value = decShiftRoundingError
				scDbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scDbCommand.ExecuteNonQuery()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch odEx As Exception
			' Same wrapping as the other Update overloads.
			Throw New System.ApplicationException("clsDbTenderTotals.Update: Error updating record in table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Updates a record in the "TenderTotals" table.
	''' </summary>
	''' <param name="scConnection">An already opened SqlConnection object.</param>
	''' <param name="aspParams">An array of parameters (SqlParameter()) Column names corrspond with parameter names. Parameter names must begin with an "@" sign.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		' Dynamic update on the caller's connection; builds the same SET list as the ParamArray
		' overload above.
		Try

			' One fragment per parameter, e.g. "@Shift" gives "[Shift] = @Shift".
			Dim listParams As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' A name without a leading '@' stops the call before anything is sent to the
				' server.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' TrimStart removes only leading '@' characters, so the rest of the name becomes
				' the column name unchanged.
				listParams.Add("[" & spParam.ParameterName.TrimStart(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			' An empty parameter array leaves "SET " with nothing after it, which fails at the
			' server.
			Dim strSql As String = "UPDATE [TenderTotals] SET " & String.Join(", ", listParams.ToArray) & ""
			If listParams.Contains("[ID] = @ID") Then strSql &= " WHERE [ID] = @ID"

			' The caller's connection must already be open.
			Using scDbCommand As New SqlCommand(strSql, scConnection)
				scDbCommand.CommandTimeout = 15
				' The passed parameters remain in this command's collection afterwards and cannot
				' be added to another command.
				scDbCommand.Parameters.AddRange(aspParams)
				scDbCommand.ExecuteNonQuery()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch odEx As Exception
			' Same wrapping as the other Update overloads.
			Throw New System.ApplicationException("clsDbTenderTotals.Update: Error updating record in table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Updates a record in the "TenderTotals" table.
	''' </summary>
	''' <param name="scConnection">An already opened SqlConnection object.</param>
	''' <param name="stTransaction">An already started SqlTransaction Object.</param>
	''' <param name="intStoreID">A value for the "StoreID"-field (type:int(10)).</param>
	''' <param name="intBatchNumber">A value for the "BatchNumber"-field (type:int(10)).</param>
	''' <param name="intTenderID">A value for the "TenderID"-field (type:int(10)).</param>
	''' <param name="decOpen">A value for the "Open"-field (type:decimal(9,2)).</param>
	''' <param name="decShift">A value for the "Shift"-field (type:decimal(9,2)).</param>
	''' <param name="decClose">A value for the "Close"-field (type:decimal(9,2)).</param>
	''' <param name="intCount">A value for the "Count"-field (type:int(10)).</param>
	''' <param name="decOpenForeign">A value for the "OpenForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decCloseForeign">A value for the "CloseForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftForeign">A value for the "ShiftForeign"-field (type:decimal(9,2)).</param>
	''' <param name="decShiftRoundingError">A value for the "ShiftRoundingError"-field (type:decimal(9,2)).</param>
	''' <param name="intID">A value for the "ID"-field (type:int(10)) Primary Key.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal intTenderID As Integer, _
	 ByVal decOpen As Decimal, _
	 ByVal decShift As Decimal, _
	 ByVal decClose As Decimal, _
	 ByVal intCount As Integer, _
	 ByVal decOpenForeign As Decimal, _
	 ByVal decCloseForeign As Decimal, _
	 ByVal decShiftForeign As Decimal, _
	 ByVal decShiftRoundingError As Decimal, _
	 ByVal intID As Integer _
	 )

		' Fixed-column update inside the caller's transaction.
		Try

			Dim strSql As String = "UPDATE [TenderTotals] SET [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, " & _
			 "[TenderID] = @TenderID, [Open] = @Open, [Shift] = @Shift, [Close] = @Close, [Count] = @Count, " & _
			 "[OpenForeign] = @OpenForeign, [CloseForeign] = @CloseForeign, [ShiftForeign] = @ShiftForeign, " & _
			 "[ShiftRoundingError] = @ShiftRoundingError, [ID] = @ID WHERE [ID] = @ID"

			' stTransaction must belong to scConnection. Commit or rollback is the caller's job.
			Using scDbCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scDbCommand.CommandTimeout = 15
				scDbCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scDbCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scDbCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
				scDbCommand.Parameters.Add("@Open", SqlDbType.Money).Value = decOpen
				scDbCommand.Parameters.Add("@Shift", SqlDbType.Money).Value = decShift
				scDbCommand.Parameters.Add("@Close", SqlDbType.Money).Value = decClose
				scDbCommand.Parameters.Add("@Count", SqlDbType.Int).Value = intCount
				scDbCommand.Parameters.Add("@OpenForeign", SqlDbType.Money).Value = decOpenForeign
				scDbCommand.Parameters.Add("@CloseForeign", SqlDbType.Money).Value = decCloseForeign
				scDbCommand.Parameters.Add("@ShiftForeign", SqlDbType.Money).Value = decShiftForeign
				scDbCommand.Parameters.Add("@ShiftRoundingError", SqlDbType.Money).Value = decShiftRoundingError
				scDbCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scDbCommand.ExecuteNonQuery()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch odEx As Exception
			' The transaction is left as it is; the caller decides whether to roll back.
			Throw New System.ApplicationException("clsDbTenderTotals.Update: Error updating record in table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Updates a record in the "TenderTotals" table.
	''' </summary>
	''' <param name="scConnection">An already opened SqlConnection object.</param>
	''' <param name="stTransaction">An already started SqlTransaction Object.</param>
	''' <param name="aspParams">An array of parameters (SqlParameter()) Column names corrspond with parameter names. Parameter names must begin with an "@" sign.</param>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 )

		' Dynamic update inside the caller's transaction.
		Try

			' The '@' rule and name-to-column mapping are the same as in the other ParamArray
			' overloads.
			Dim listParams As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' A name without a leading '@' fails before the command exists, so nothing runs
				' inside the transaction.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Column name is the parameter name with leading '@' characters removed.
				listParams.Add("[" & spParam.ParameterName.TrimStart(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			' At least one parameter is needed for valid SQL.
			Dim strSql As String = "UPDATE [TenderTotals] SET " & String.Join(", ", listParams.ToArray) & ""
			If listParams.Contains("[ID] = @ID") Then strSql &= " WHERE [ID] = @ID"

			' The command is enlisted in stTransaction so it joins the caller's pending work.
			Using scDbCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scDbCommand.CommandTimeout = 15
				' The parameters stay attached to this command after it is disposed.
				scDbCommand.Parameters.AddRange(aspParams)
				scDbCommand.ExecuteNonQuery()
			End Using

		Catch odEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch odEx As Exception
			' Same wrapping as the other Update overloads.
			Throw New System.ApplicationException("clsDbTenderTotals.Update: Error updating record in table ""TenderTotals"": " & odEx.Message, odEx)
		End Try

	End Sub

#End Region	' Update

#Region " GetDatarow "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Returns the first record from the database, or Nothing if none exists.
	''' </summary>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow() As clsDrTenderTotals

		' Declared outside the Try so it can be returned after it. It stays Nothing when the table
		' has no rows.
		Dim drReturn As clsDrTenderTotals = Nothing

		Try

			' Reads DBTimeStamp as well, a column that Insert and Update never write.
			Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], " & _
			 "[DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

			' Own connection, opened and disposed within this call.
			Using scDbConnection As New SqlConnection(Settings.RmsConnectionString)
				scDbConnection.Open()

				Using scDbCommand As New SqlCommand(strSql, scDbConnection)
					scDbCommand.CommandTimeout = 15

					' Fill runs the command on the already open connection and leaves it open.
					Using sdaAdapter As New SqlDataAdapter(scDbCommand)
						Using dtData As New clsDtTenderTotals()
							' Fills the typed table clsDtTenderTotals, which gives the row type
							' used in the cast below.
							sdaAdapter.Fill(dtData)

							' An empty table leaves drReturn as Nothing and is not treated as an
							' error.
							If dtData.Rows.Count > 0 Then
								' Every row is fetched but only the first is returned.
								drReturn = CType(dtData.Rows(0), clsDrTenderTotals)
							End If
						End Using
					End Using
				End Using

				' Redundant with the enclosing Using.
				scDbConnection.Close()
			End Using

		Catch sqlEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch sqlEx As Exception
			' Prefixed with "clsDbTenderTotals.GetDataRow" so the failing read can be told apart
			' from Insert and Update errors.
			Throw New System.ApplicationException("clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " & sqlEx.Message, sqlEx)
		End Try

		' Nothing means no matching row; any failure has already been thrown above.
		Return drReturn

	End Function


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Returns a single record from the database, or Nothing if no record found.
	''' </summary>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrTenderTotals

		' Stays Nothing unless at least one row matches the filter.
		Dim drReturn As clsDrTenderTotals = Nothing

		Try

			' Each parameter becomes an equality test, and the tests are joined with AND.
			Dim listParams As New List(Of String)
			Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], " & _
			 "[DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"
			' The same leading-'@' rule as the Update overloads.
			For Each spParam As SqlParameter In aspParams
				' This ApplicationException is caught by the Catch below and wrapped a second
				' time.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim strips '@' from both ends of the name, where the Update overloads use
				' TrimStart. For example, "@TenderID" gives "[TenderID] = @TenderID".
				listParams.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next

			' With no parameters there is no WHERE clause, so the call reads the whole table like
			' the parameterless overload.
			If listParams.Count > 0 Then
				' For example, "@StoreID" and "@BatchNumber" give " WHERE [StoreID] = @StoreID AND
				' [BatchNumber] = @BatchNumber".
				strSql += " WHERE " & Join(listParams.ToArray, " AND ")
			End If

			' Own connection, opened and disposed within this call.
			Using scDbConnection As New SqlConnection(Settings.RmsConnectionString)
				scDbConnection.Open()

				Using scDbCommand As New SqlCommand(strSql, scDbConnection)
					scDbCommand.CommandTimeout = 15
					' The parameters passed in become attached to this command and cannot be added
					' to another command later.
					scDbCommand.Parameters.AddRange(aspParams)

					' Fill uses the open connection and does not close it.
					Using sdaAdapter As New SqlDataAdapter(scDbCommand)
						Using dtData As New clsDtTenderTotals()
							sdaAdapter.Fill(dtData)
							' More than one matching row is not an error; only the first is
							' returned.
							If dtData.Rows.Count > 0 Then
								drReturn = CType(dtData.Rows(0), clsDrTenderTotals)
							End If
						End Using
					End Using
				End Using

				' Redundant with the enclosing Using.
				scDbConnection.Close()
			End Using

		Catch sqlEx As Threading.ThreadAbortException
			' Abort passes through without being wrapped.
			Throw

		Catch sqlEx As Exception
			' Also covers the '@' check, so a bad name shows up here with the GetDataRow prefix.
			Throw New System.ApplicationException("clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " & sqlEx.Message, sqlEx)
		End Try

		' Nothing when no row matched.
		Return drReturn

	End Function

#End Region	' GetDatarow

End Class
