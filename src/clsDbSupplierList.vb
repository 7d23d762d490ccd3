' Inserts and updates rows of the SupplierList table with parameterized SQL. Each operation comes
' in three forms: one opens and closes its own connection from Settings.RmsConnectionString, one
' runs on a connection the caller supplies, and one also enlists a transaction the caller
' supplies. Insert overloads without an ID argument run SELECT @@Identity on the same connection
' after the insert and return that value as an Integer. Insert overloads that take an ID write it
' directly and return nothing. Update overloads either overwrite every column by ID or build the
' SET list from the names of SqlParameters the caller passes. Every method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that names
' the method and table.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplierList

#Region " Insert "
	' Insert SupplierList
	Friend Shared Function Insert(ByVal dblMinimumOrder As Double, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double) As Integer

		' Everything from opening the connection to reading the identity sits in this one Try, so
		' a failure at any step ends up as the wrapped ApplicationException below.
		Try
			' SQL statement template
			Const strSQL As String = "INSERT INTO [SupplierList] " & _
				"([MinimumOrder], " & _
				"[ItemID], " & _
				"[SupplierID], " & _
				"[Cost], " & _
				"[ReorderNumber], " & _
				"[MasterPackQuantity], " & _
				"[TaxRate]) " & _
			"VALUES (@MinimumOrder, " & _
				"@ItemID, " & _
				"@SupplierID, " & _
				"@Cost, " & _
				"@ReorderNumber, " & _
				"@MasterPackQuantity, " & _
				"@TaxRate)"

			' Create database connection
			Using conData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
				' This method owns the connection. The Using block disposes it even when a command
				' throws, so the explicit Close further down only runs on the success path.
				conData.Open()

				' Setup command object
				Using cmdData As SqlCommand = New SqlCommand(strSQL, conData)
					' Fifteen seconds is half the SqlCommand default of 30. A blocked or slow
					' insert raises a timeout SqlException, which the general Catch wraps like any
					' other error.
					cmdData.CommandTimeout = 15

					' Fill parameters
					cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
					' Parameters are bound by name, so the order of these Add calls does not have
					' to follow the column order in the statement text.
					cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
					' SqlDbType.Money keeps four decimal places and a fixed range. Digits beyond
					' the fourth decimal in decCost are not kept, and a value outside the money
					' range fails the insert.
					cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
					' No size is given, so the parameter size follows the string length. A Nothing
					' strReorderNumber leaves the parameter without a value, and the server then
					' reports it as not supplied instead of storing NULL.
					cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
					cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
					cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

					' Insert record
					cmdData.ExecuteNonQuery()
				End Using ' cmdData

				' The identity query runs on the same open connection because @@Identity is scoped
				' to the session. On a fresh connection it would not see the value generated by
				' the insert above.
				Using cmdIdentity As SqlCommand = New SqlCommand("SELECT @@Identity", conData)
					cmdIdentity.CommandTimeout = 15
					' ExecuteScalar returns the identity as a Decimal, because @@Identity is SQL
					' numeric, and CType narrows it to Integer. If no identity value was produced,
					' the scalar is DBNull, the cast throws, and that failure is also wrapped
					' below.
					Insert = CType(cmdIdentity.ExecuteScalar, Integer)
				End Using ' cmdIdentity

				conData.Close()

			End Using ' conData

		Catch excError As Threading.ThreadAbortException
			' ThreadAbortException is caught ahead of the general handler and rethrown as is, so
			' an aborting thread is not reported as a data error.
			Throw
		Catch excError As Exception
			' InnerException keeps the original SqlException or cast failure, including its error
			' number, for callers that need more than the message text.
			Throw New ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Function
	''' <summary>
	''' Same insert, but the caller chooses the ID value. There is no identity read and no return
	''' value. Any server rejection of the given ID surfaces as the wrapped ApplicationException.
	''' </summary>
	Friend Shared Sub Insert(ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double)

		Try
			' SQL statement template
			Const strSQL As String = "INSERT INTO [SupplierList] " & _
				"([MinimumOrder], " & _
				"[ID], " & _
				"[ItemID], " & _
				"[SupplierID], " & _
				"[Cost], " & _
				"[ReorderNumber], " & _
				"[MasterPackQuantity], " & _
				"[TaxRate]) " & _
			"VALUES (@MinimumOrder, " & _
				"@ID, " & _
				"@ItemID, " & _
				"@SupplierID, " & _
				"@Cost, " & _
				"@ReorderNumber, " & _
				"@MasterPackQuantity, " & _
				"@TaxRate)"

			' Create database connection
			Using conData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
				' Opened here and disposed by the Using block, as in the identity-returning
				' overload above.
				conData.Open()

				' Setup command object
				Using cmdData As SqlCommand = New SqlCommand(strSQL, conData)
					cmdData.CommandTimeout = 15

					' Fill parameters
					cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
					' @ID is bound by name like the other parameters, so nothing else in the
					' statement depends on where it sits in the collection.
					cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
					cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
					cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
					cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
					cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

					' Insert record
					cmdData.ExecuteNonQuery()
				End Using ' cmdData

				conData.Close()

			End Using ' conData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
	' Insert SupplierList
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal dblMinimumOrder As Double, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double) As Integer

		' This overload uses scConnection as given. The connection must already be open, and it is
		' left open for the caller to reuse or close.
		Try
			' SQL statement template
			Const strSQL As String = "INSERT INTO [SupplierList] " & _
				"([MinimumOrder], " & _
				"[ItemID], " & _
				"[SupplierID], " & _
				"[Cost], " & _
				"[ReorderNumber], " & _
				"[MasterPackQuantity], " & _
				"[TaxRate]) " & _
			"VALUES (@MinimumOrder, " & _
				"@ItemID, " & _
				"@SupplierID, " & _
				"@Cost, " & _
				"@ReorderNumber, " & _
				"@MasterPackQuantity, " & _
				"@TaxRate)"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(strSQL, scConnection)
				' If scConnection has a pending local transaction, SqlClient refuses to run this
				' command because it carries no transaction. The overloads that take stTransaction
				' cover that case.
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
				cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
				cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
				cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

				' Insert record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

			' Running on the caller's connection keeps the insert and the @@Identity read in one
			' session, which is what lets this query see the new row's value.
			Using cmdIdentity As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
				cmdIdentity.CommandTimeout = 15
				' Same Decimal-to-Integer narrowing as the self-connecting overload, with the same
				' DBNull cast failure when no identity was generated.
				Insert = CType(cmdIdentity.ExecuteScalar, Integer)
			End Using

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Function
	''' <summary>
	''' Explicit-ID insert on the caller's open connection. Nothing is returned, and the
	''' connection's state is left as the caller had it.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double)

		Try
			' SQL statement template
			Const strSQL As String = "INSERT INTO [SupplierList] " & _
				"([MinimumOrder], " & _
				"[ID], " & _
				"[ItemID], " & _
				"[SupplierID], " & _
				"[Cost], " & _
				"[ReorderNumber], " & _
				"[MasterPackQuantity], " & _
				"[TaxRate]) " & _
			"VALUES (@MinimumOrder, " & _
				"@ID, " & _
				"@ItemID, " & _
				"@SupplierID, " & _
				"@Cost, " & _
				"@ReorderNumber, " & _
				"@MasterPackQuantity, " & _
				"@TaxRate)"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
				cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
				cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
				cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

				' Insert record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

		Catch excError As Threading.ThreadAbortException
			' Only the connection-based logic differs from the self-connecting overload; error
			' handling is identical, so callers can treat every Insert failure the same way.
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
	' Insert SupplierList
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal dblMinimumOrder As Double, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double) As Integer

		' Both commands below carry stTransaction, so the new row and its identity read belong to
		' the caller's transaction. Commit and rollback stay with the caller, and a rollback
		' removes the row whose ID was already returned.
		Try
			' SQL statement template
			Const strSQL As String = "INSERT INTO [SupplierList] " & _
				"([MinimumOrder], " & _
				"[ItemID], " & _
				"[SupplierID], " & _
				"[Cost], " & _
				"[ReorderNumber], " & _
				"[MasterPackQuantity], " & _
				"[TaxRate]) " & _
			"VALUES (@MinimumOrder, " & _
				"@ItemID, " & _
				"@SupplierID, " & _
				"@Cost, " & _
				"@ReorderNumber, " & _
				"@MasterPackQuantity, " & _
				"@TaxRate)"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				' stTransaction must belong to scConnection, since SqlClient rejects a command
				' whose transaction comes from a different connection.
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
				cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
				cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
				cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

				' Insert record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

			' The identity query carries the same transaction as the insert. The row is still
			' uncommitted, but this session sees its own identity value.
			Using cmdIdentity As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				cmdIdentity.CommandTimeout = 15
				Insert = CType(cmdIdentity.ExecuteScalar, Integer)
			End Using

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Function
	''' <summary>
	''' Explicit-ID insert inside the caller's transaction. There is no identity read, so only the
	''' one command is enlisted.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double)

		Try
			' SQL statement template
			Const strSQL As String = "INSERT INTO [SupplierList] " & _
				"([MinimumOrder], " & _
				"[ID], " & _
				"[ItemID], " & _
				"[SupplierID], " & _
				"[Cost], " & _
				"[ReorderNumber], " & _
				"[MasterPackQuantity], " & _
				"[TaxRate]) " & _
			"VALUES (@MinimumOrder, " & _
				"@ID, " & _
				"@ItemID, " & _
				"@SupplierID, " & _
				"@Cost, " & _
				"@ReorderNumber, " & _
				"@MasterPackQuantity, " & _
				"@TaxRate)"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
				cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
				cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
				cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

				' Insert record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Insert: Error inserting record to table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
#End Region ' Insert

#Region " Update "
	' Update SupplierList
	Friend Shared Sub Update(ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double)

		' Every column except ID is overwritten. Callers must pass the current values for any
		' columns they do not mean to change.
		Try
			' SQL statement template
			Const strSQL As String = "UPDATE [SupplierList] " & _
				"SET [MinimumOrder] = @MinimumOrder, " & _
				"[ItemID] = @ItemID, " & _
				"[SupplierID] = @SupplierID, " & _
				"[Cost] = @Cost, " & _
				"[ReorderNumber] = @ReorderNumber, " & _
				"[MasterPackQuantity] = @MasterPackQuantity, " & _
				"[TaxRate] = @TaxRate " & _
			"WHERE [ID] = @ID"

			' Create database connection
			Using conData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
				conData.Open()

				' Setup command object
				Using cmdData As SqlCommand = New SqlCommand(strSQL, conData)
					cmdData.CommandTimeout = 15

					' Fill parameters
					cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
					cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
					cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
					cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
					cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
					' The rows-affected count from the following ExecuteNonQuery is not read. An
					' intID that matches no row changes nothing and raises no error.
					cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

					' Update record
					cmdData.ExecuteNonQuery()

				End Using ' cmdData

				conData.Close()

			End Using ' conData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			' The message prefix tells Update failures apart from Insert failures while keeping
			' the same wrapping pattern.
			Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Try
			' Collects one "[Column] = @Column" fragment per parameter, in the order the caller
			' passed them.
			Dim lColumns As New List(Of String)

			' Check parameter name
			For Each spParams As SqlParameter In aspParams
				' The name serves as both the column name and the placeholder, so without the
				' leading @ the text would not match a bound parameter. This check throws inside
				' the Try, so the caller sees it wrapped again with the Update prefix.
				If Not spParams.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParams.ParameterName)
				End If
				' The bracketed column name is taken directly from the parameter name, so it must
				' match a SupplierList column exactly, apart from the @.
				lColumns.Add("[" & spParams.ParameterName.TrimStart("@"c) & "] = " & spParams.ParameterName)
			Next

			' With an empty aspParams the SET list is empty and the statement text is invalid. The
			' resulting server error comes back through the wrapped exception.
			Dim sSQL As String = "UPDATE [SupplierList] " & "SET " & String.Join(", ", lColumns.ToArray) & " WHERE [ID] = @ID"

			' Create database connection
			Using conData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
				conData.Open()

				' Setup command object
				Using cmdData As SqlCommand = New SqlCommand(sSQL, conData)
					cmdData.CommandTimeout = 15

					' Fill parameters
					cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange attaches the caller's own SqlParameter objects rather than copies.
					' A SqlParameter can belong to only one parameter collection, so instances
					' already held by another command cannot be passed in.
					cmdData.Parameters.AddRange(aspParams)

					' Update record
					cmdData.ExecuteNonQuery()

				End Using ' cmdData

				' Reached only when the update succeeded; on failure the Using block still
				' disposes the connection.
				conData.Close()

			End Using ' conData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
	' Update SupplierList
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double)

		' Same full-column update on the caller's connection, which must be open and is left open.
		' A pending local transaction on that connection makes SqlClient reject this command.
		Try
			' SQL statement template
			Const strSQL As String = "UPDATE [SupplierList] " & _
				"SET [MinimumOrder] = @MinimumOrder, " & _
				"[ItemID] = @ItemID, " & _
				"[SupplierID] = @SupplierID, " & _
				"[Cost] = @Cost, " & _
				"[ReorderNumber] = @ReorderNumber, " & _
				"[MasterPackQuantity] = @MasterPackQuantity, " & _
				"[TaxRate] = @TaxRate " & _
			"WHERE [ID] = @ID"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
				cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
				cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
				cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

				' Update record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
	''' <summary>
	''' Partial update on the caller's open connection. The SET list is built exactly as in the
	''' self-connecting ParamArray overload, including the check for a leading @.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Try
			Dim lColumns As New List(Of String)

			' Check parameter name
			For Each spParams As SqlParameter In aspParams
				' Validation runs before any command exists, so a bad name means nothing reaches
				' the server.
				If Not spParams.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParams.ParameterName)
				End If
				lColumns.Add("[" & spParams.ParameterName.TrimStart("@"c) & "] = " & spParams.ParameterName)
			Next

			' Only the column list varies. The WHERE clause always targets the single row whose ID
			' is bound below.
			Dim sSQL As String = "UPDATE [SupplierList] " & "SET " & String.Join(", ", lColumns.ToArray) & " WHERE [ID] = @ID"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(sSQL, scConnection)
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's parameters join the command's collection next to @ID, and their
				' values and types are sent as the caller set them.
				cmdData.Parameters.AddRange(aspParams)

				' Update record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
	' Update SupplierList
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal dblMinimumOrder As Double, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intSupplierID As Integer, ByVal decCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal dblTaxRate As Double)

		' Full-column update enlisted in stTransaction. The change is undone if the caller rolls
		' back, and it is committed only when the caller commits.
		Try
			' SQL statement template
			Const strSQL As String = "UPDATE [SupplierList] " & _
				"SET [MinimumOrder] = @MinimumOrder, " & _
				"[ItemID] = @ItemID, " & _
				"[SupplierID] = @SupplierID, " & _
				"[Cost] = @Cost, " & _
				"[ReorderNumber] = @ReorderNumber, " & _
				"[MasterPackQuantity] = @MasterPackQuantity, " & _
				"[TaxRate] = @TaxRate " & _
			"WHERE [ID] = @ID"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				' stTransaction must come from scConnection, or SqlClient refuses the command.
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdData.Parameters.Add("@MinimumOrder", SqlDbType.Float).Value = dblMinimumOrder
				cmdData.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdData.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				cmdData.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdData.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
				cmdData.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
				cmdData.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate

				' Update record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
	''' <summary>
	''' Partial update inside stTransaction. It combines the name-driven SET list with transaction
	''' enlistment, so it can run alongside the other transactional overloads on the same
	''' connection.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Try
			Dim lColumns As New List(Of String)

			' Check parameter name
			For Each spParams As SqlParameter In aspParams
				' Validation stops at the first bad name, before any SQL is sent, so no partial
				' change reaches the table.
				If Not spParams.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParams.ParameterName)
				End If
				lColumns.Add("[" & spParams.ParameterName.TrimStart("@"c) & "] = " & spParams.ParameterName)
			Next

			' Example: a single @MasterPackQuantity parameter produces UPDATE [SupplierList] SET
			' [MasterPackQuantity] = @MasterPackQuantity WHERE [ID] = @ID.
			Dim sSQL As String = "UPDATE [SupplierList] " & "SET " & String.Join(", ", lColumns.ToArray) & " WHERE [ID] = @ID"

			' Setup command object
			Using cmdData As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
				cmdData.CommandTimeout = 15

				' Fill parameters
				cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' These parameters must not reuse the name @ID, because @ID is already bound to
				' intID just above.
				cmdData.Parameters.AddRange(aspParams)

				' Update record
				cmdData.ExecuteNonQuery()

			End Using ' cmdData

		Catch excError As Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			' Whether the failure came from the name check, the SQL text or the transaction, the
			' caller receives the same wrapped ApplicationException and decides whether to roll
			' back.
			Throw New ApplicationException("clsDbSupplierList.Update: Error updating record in table ""SupplierList"": " & excError.Message, excError)
		End Try

	End Sub
#End Region ' Update

End Class
