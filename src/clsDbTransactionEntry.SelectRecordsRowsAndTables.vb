' Reads rows of the TransactionEntry table into typed containers: a dataset from GetRecord, one
' row from GetDataRow, or a whole table from GetDataTable. A query can pick rows by the primary
' key ID, by filters built from SqlParameter objects whose names without '@' are column names, or
' it can take every row, with an optional sort checked by CheckTransactionEntryOrderBy. The
' GetRecord methods open and close their own connection from Settings. GetDataRow and GetDataTable
' run on a connection the caller supplies and still owns. Every method wraps failures in
' ApplicationException, except a thread abort, which is rethrown as it is.
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionEntry

#Region "Methods"

#Region " GetRecord "
	#Region "  Overloads "

	''' <summary>Gets the record identified by the primary key passed in.</summary>
	''' <returns>clsDsTransactionEntry</returns>
	Friend Overloads Shared Function GetRecord(ByVal intID As Integer) _
	 As clsDsTransactionEntry

		' Needs no connection from the caller. The result is a new dataset holding the rows whose
		' ID matches. An absent key gives an empty table, not Nothing.
		Try

			Dim strSQL As String
			' The 25 columns listed here are repeated in every query of this class and in the
			' whitelist of CheckTransactionEntryOrderBy, so adding or renaming a column means
			' changing all of them.
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry] WHERE [ID] = @ID"

			' The Using block disposes the connection even when Open or Fill throws.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					' CommandTimeout is in seconds, so a query running longer than 15 seconds
					' fails and reaches the wrapping catch below.
					scCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer, so the key is sent as a
					' typed value rather than pasted into the SQL text.
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Assigning to the function name sets the return value. If Fill then
						' throws, the exception propagates and no dataset reaches the caller.
						GetRecord = New clsDsTransactionEntry
						' Fill loads the rows into the dataset's table named TransactionEntry, and
						' creates that table if the dataset lacks it.
						sdaAdapter.Fill(GetRecord, "TransactionEntry")
					End Using
				End Using

				' The enclosing Using would also close the connection, and it does so on the
				' exception path, which skips this line.
				scConnection.Close()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so that it is not turned into an
			' ApplicationException by the catch below.
			Throw
		Catch exError As Exception
			' Any other failure, from Open, Fill or the SQL itself, is wrapped with the method
			' name and keeps the original as InnerException.
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

	End Function

	''' <overloads>Gets the record(s) identified by the other fields passed in.</overloads>
	''' <returns>clsDsTransactionEntry</returns>
	Friend Overloads Shared Function GetRecord( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionEntry

		' Each parameter name, less its '@', is used as a column to match. Calling with no
		' parameters selects the whole table.
		Try

			Dim strSQL As String
			Dim alWhereColumns As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' The name must start with '@' because it serves both as the SQL placeholder and,
				' once stripped, as the column name. The check runs before any connection is
				' opened.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends, so a parameter named "@StoreID" becomes the
				' condition [StoreID] = @StoreID.
				alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"
			' Conditions are joined with AND, e.g. @StoreID and @ItemID give WHERE [StoreID] =
			' @StoreID AND [ItemID] = @ItemID. Two parameters with the same name make the command
			' fail.
			If alWhereColumns.Count > 0 Then strSQL &= " WHERE " & _
				Join(alWhereColumns.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					scCommand.CommandTimeout = 15
					' The caller's SqlParameter objects are attached as they are, so their
					' declared types and values go to the server unchanged. A SqlParameter can
					' belong to only one command's collection, so build fresh ones for each call.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsTransactionEntry
						sdaAdapter.Fill(GetRecord, "TransactionEntry")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

	End Function

	''' <overloads>Gets the record(s) identified by the other fields passed in.</overloads>
	''' <returns>clsDsTransactionEntry</returns>
	Friend Overloads Shared Function GetRecordLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionEntry

		' Works like the ParamArray GetRecord, except that String values are compared with LIKE,
		' so callers put any wildcards into the value themselves.
		Try

			Dim strSQL As String
			Dim alWhereColumns As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example, "@Comment" with value "%void%" becomes [Comment] LIKE @Comment. A
				' value of Nothing or DBNull is not a String, so it takes the '=' branch.
				If TypeOf spParam.Value Is String Then
					alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, dates and booleans keep exact equality, e.g. "@StoreID" with 3
					' becomes [StoreID] = @StoreID.
					alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"
			If alWhereColumns.Count > 0 Then strSQL &= " WHERE " & _
				Join(alWhereColumns.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsTransactionEntry
						sdaAdapter.Fill(GetRecordLike, "TransactionEntry")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

	End Function

	#End Region
#End Region

#Region " GetDataRow "
	#Region "  Overloads "

	''' <summary>Returns a single row, by following the Natural Order.</summary>
	''' <returns>clsDrTransactionEntry</returns>
	Friend Overloads Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection) As clsDrTransactionEntry

		' Starts as Nothing so that an empty result returns Nothing rather than a row.
		Dim drTransactionEntry As clsDrTransactionEntry = Nothing

		Try

			Dim strSQL As String
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"

			' The caller's connection is neither opened nor closed here. SqlDataAdapter.Fill opens
			' a closed connection and closes it again afterwards, and it leaves an open one open.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' The table only exists to produce the row. It is disposed here, while the row
					' it created is handed back to the caller.
					Using dtTransactionEntry As New clsDtTransactionEntry
						sdaAdapter.Fill(dtTransactionEntry)
						' No ORDER BY is sent, so the server may return rows in any order. The
						' "first" row is whichever comes back first, and every other row is
						' dropped.
						If dtTransactionEntry.Rows.Count > 0 Then
							' The cast succeeds only if clsDtTransactionEntry creates rows of type
							' clsDrTransactionEntry; otherwise it throws InvalidCastException,
							' which the catch below wraps.
							drTransactionEntry = CType(dtTransactionEntry.Rows(0), clsDrTransactionEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

		' Nothing here means that no row matched. Failures throw before this line is reached.
		Return drTransactionEntry

	End Function

	''' <overloads>Returns the first row, found by passing in other criteria.</overloads>
	''' <returns>clsDrTransactionEntry</returns>
	Friend Overloads Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionEntry

		' Applies the same equality filters as GetRecord, but on the caller's connection, and
		' returns only one matching row.
		Dim drTransactionEntry As clsDrTransactionEntry = Nothing

		Try

			Dim strSQL As String
			Dim alWhereColumns As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"
			If alWhereColumns.Count > 0 Then strSQL &= " WHERE " & _
				Join(alWhereColumns.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTransactionEntry As New clsDtTransactionEntry
						sdaAdapter.Fill(dtTransactionEntry)
						' When several rows match, only the first in server order is kept.
						If dtTransactionEntry.Rows.Count > 0 Then
							drTransactionEntry = CType(dtTransactionEntry.Rows(0), clsDrTransactionEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

		Return drTransactionEntry

	End Function

	''' <overloads>Returns the first row, found by passing in other criteria.</overloads>
	''' <returns>clsDrTransactionEntry</returns>
	Friend Overloads Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionEntry

		' Combines the LIKE rule of GetRecordLike with the single-row result of GetDataRow. A
		' pattern such as "%A%" can match many rows, yet only one is returned.
		Dim drTransactionEntry As clsDrTransactionEntry = Nothing

		Try

			Dim strSQL As String
			Dim alWhereColumns As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"
			If alWhereColumns.Count > 0 Then strSQL &= " WHERE " & _
				Join(alWhereColumns.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTransactionEntry As New clsDtTransactionEntry
						sdaAdapter.Fill(dtTransactionEntry)
						If dtTransactionEntry.Rows.Count > 0 Then
							drTransactionEntry = CType(dtTransactionEntry.Rows(0), clsDrTransactionEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

		Return drTransactionEntry

	End Function

	''' <overloads>Returns the row identified by the primary key passed in.</overloads>
	''' <returns>clsDrTransactionEntry</returns>
	Friend Overloads Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As clsDrTransactionEntry

		' Looks up a key on the caller's connection and returns Nothing when no row has this ID.
		Dim drTransactionEntry As clsDrTransactionEntry = Nothing

		Try

			Dim strSQL As String
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The ID travels as a parameter, so the SQL text stays the same for every key.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTransactionEntry As New clsDtTransactionEntry
						sdaAdapter.Fill(dtTransactionEntry)
						If dtTransactionEntry.Rows.Count > 0 Then
							drTransactionEntry = CType(dtTransactionEntry.Rows(0), clsDrTransactionEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

		Return drTransactionEntry

	End Function

	#End Region
#End Region

#Region " GetDataTable "
	#Region "  Overloads "

	''' <summary>Fills a DataTable, by following the Natural Order.</summary>
	''' <returns>clsDtTransactionEntry</returns>
	Friend Overloads Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection) As clsDtTransactionEntry

		' Loads the whole table with no filter and no sort. The returned table belongs to the
		' caller, which is why it is not inside a Using block.
		Try

			Dim strSQL As String
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransactionEntry As New clsDtTransactionEntry
					sdaAdapter.Fill(dtTransactionEntry)
					Return dtTransactionEntry
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

	End Function

	''' <overloads>Fills a DataTable, sorted by the field indicated.</overloads>
	''' <returns>clsDtTransactionEntry</returns>
	Friend Overloads Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection) As clsDtTransactionEntry

		' The sort text is inserted into the SQL directly, so it passes through
		' CheckTransactionEntryOrderBy first. A rejected term throws before the command runs and
		' reaches the caller wrapped in ApplicationException.
		Try

			Dim strSQL As String
			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry] ORDER BY " & CheckTransactionEntryOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransactionEntry As New clsDtTransactionEntry
					sdaAdapter.Fill(dtTransactionEntry)
					Return dtTransactionEntry
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

	End Function

	''' <overloads>Fills a DataTable, which meets various criteria.</overloads>
	''' <returns>clsDtTransactionEntry</returns>
	Friend Overloads Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionEntry

		' Returns every row that matches all of the equality filters. With no parameters, it
		' returns the same rows as the unfiltered overload.
		Try

			Dim strSQL As String
			Dim alWhereColumns As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"
			If alWhereColumns.Count > 0 Then strSQL &= " WHERE " & _
				Join(alWhereColumns.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransactionEntry As New clsDtTransactionEntry
					sdaAdapter.Fill(dtTransactionEntry)
					Return dtTransactionEntry
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

	End Function

	''' <overloads>Fills a DataTable, which meets various criteria, sorted by the field indicated.</overloads>
	''' <returns>clsDtTransactionEntry</returns>
	Friend Overloads Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionEntry

		' Parameter names are checked first and the sort text afterwards, while the SQL is built,
		' so a bad name is reported ahead of a bad sort.
		Try

			Dim strSQL As String
			Dim alWhereColumns As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			strSQL = "SELECT " & _
				"[Commission], " & _
				"[Cost], " & _
				"[FullPrice], " & _
				"[StoreID], " & _
				"[ID], " & _
				"[TransactionNumber], " & _
				"[ItemID], " & _
				"[Price], " & _
				"[PriceSource], " & _
				"[Quantity], " & _
				"[SalesRepID], " & _
				"[Taxable], " & _
				"[DetailID], " & _
				"[Comment], " & _
				"[DBTimeStamp], " & _
				"[DiscountReasonCodeID], " & _
				"[ReturnReasonCodeID], " & _
				"[TaxChangeReasonCodeID], " & _
				"[SalesTax], " & _
				"[QuantityDiscountID], " & _
				"[ItemType], " & _
				"[ComputedQuantity], " & _
				"[TransactionTime], " & _
				"[IsAddMoney], " & _
				"[VoucherID] " & _
			"FROM [TransactionEntry]"
			If alWhereColumns.Count > 0 Then strSQL &= " WHERE " & _
				Join(alWhereColumns.ToArray, " AND ")
			' ORDER BY must follow WHERE in SQL, so it is appended after the filter, e.g. ...
			' WHERE [StoreID] = @StoreID ORDER BY Price DESC.
			strSQL &= " ORDER BY " & CheckTransactionEntryOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransactionEntry As New clsDtTransactionEntry
					sdaAdapter.Fill(dtTransactionEntry)
					Return dtTransactionEntry
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New System.ApplicationException( _
			 "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & exError.Message, _
			 exError)
		End Try

	End Function

	''' <summary>Accepts only the table's column names, each optionally followed by ASC or DESC.</summary>
	''' <returns>The sort clause passed in.</returns>
	Private Shared Function CheckTransactionEntryOrderBy(ByVal strOrderBy As String) As String

		' Nothing is returned as it is, without any checks.
		If strOrderBy Is Nothing Then Return strOrderBy

		' These are the columns this class selects. A column missing from this list cannot be
		' sorted on, even though the queries return it.
		Dim astrColumns() As String = {"Commission", "Cost", "FullPrice", "StoreID", "ID", _
		 "TransactionNumber", "ItemID", "Price", "PriceSource", "Quantity", "SalesRepID", "Taxable", _
		 "DetailID", "Comment", "DBTimeStamp", "DiscountReasonCodeID", "ReturnReasonCodeID", _
		 "TaxChangeReasonCodeID", "SalesTax", "QuantityDiscountID", "ItemType", "ComputedQuantity", _
		 "TransactionTime", "IsAddMoney", "VoucherID"}

		' Each comma-separated term is checked on its own, e.g. "[Price] desc, ID" gives "[Price]
		' desc" and " ID". An empty string or a trailing comma yields an empty term, which fails.
		For Each strTerm As String In strOrderBy.Split(","c)
			' Spaces and tabs separate the column from its direction. Because of
			' RemoveEmptyEntries, repeated blanks add no empty words.
			Dim astrWords() As String = strTerm.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			' A term must have one word (the column) or two (the column and a direction). An empty
			' term has no words and "Price DESC X" has three, so both fail.
			Dim blnValid As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2
			' Brackets are stripped before the lookup and case is ignored, so "Price", "[Price]"
			' and "price" all match.
			If blnValid Then blnValid = astrColumns.Contains(astrWords(0).TrimStart("["c).TrimEnd("]"c), StringComparer.OrdinalIgnoreCase)
			If blnValid AndAlso astrWords.Length = 2 Then
				' The second word is accepted only if it is ASC or DESC, in any case.
				blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse _
				 String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
			End If
			' The message quotes the whole input, not just the failing term.
			If Not blnValid Then Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
		Next

		' Once every term has passed, the input is returned unchanged, brackets and case included.
		Return strOrderBy

	End Function

	#End Region
#End Region

#End Region

End Class
