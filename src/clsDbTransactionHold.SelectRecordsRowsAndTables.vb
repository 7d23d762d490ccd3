' Reads rows from the TransactionHold table in three shapes: a typed DataSet, a single typed row,
' or a typed table. Most overloads turn each SqlParameter's name into a bracketed column filter,
' and join the filters with AND into a WHERE clause, so the parameter name is also the column
' name. The Like variants use LIKE instead for parameters whose value is a String. GetRecord and
' GetRecordLike open and close their own connection from Settings.RmsConnectionString; the other
' methods run on a connection the caller passes in. Every failure except a thread abort reaches
' the caller as an ApplicationException that carries the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHold

#Region " Public Methods "

#Region " Queried Select - Typed DataSet "

	''' <summary>
	''' Returns a clsDsTransactionHold strongly typed DataSet containing records
	''' from the TransactionHold table.
	''' </summary>
	''' <param name="aspParams">The array of SqlParameters that specify the query.
	''' Example: "WHERE [Field1] = @Field1 AND [Field2] = @Field2"</param>
	''' <returns>clsDsTransactionHold</returns>
	''' <remarks>The returned clsDsTransactionHold strongly typed DataSet contains
	''' one named table, "TransactionHold".</remarks>
	Friend Shared Function GetRecord( _
	  ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDsTransactionHold
		' Everything, including the '@' check below, runs inside this Try. A bad parameter name
		' therefore reaches the caller wrapped by the general handler at the end, not as the raw
		' exception.
		Try

			' Each parameter becomes one equality term. For example, @StoreID and @CustomerID
			' produce "[StoreID] = @StoreID" and "[CustomerID] = @CustomerID", which are joined
			' with AND below.
			Dim lstClauses As New List(Of String)()
			For Each s As SqlParameter In aspParams
				' The name serves as both the placeholder and the column, so a name without '@'
				' would produce a broken clause. Names are not checked against the column list, so
				' an unknown column shows up as a SQL error from Fill.
				If Not s.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException( _
				  "Parameter name missing leading '@'. Parameter: " & s.ParameterName)
				' Trim strips every '@' from both ends of the name, so "@ID" gives the column
				' [ID].
				lstClauses.Add("[" & s.ParameterName.Trim("@"c) & "] = " & s.ParameterName)
			Next

			' The same column list appears in every query in this file, so a change to one copy
			' needs the same change in the others.
			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
			' With no parameters the list stays empty and no WHERE is added, so the whole table is
			' returned.
			If lstClauses.Count > 0 Then _
			  strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

			Dim ds As clsDsTransactionHold
			' This method opens its own connection rather than taking one from the caller. Using
			' closes and disposes it even when Fill throws.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					' The query gets 15 seconds before SqlClient raises a timeout, which the
					' handler below then wraps.
					scCommand.CommandTimeout = 15
					' The caller's SqlParameter objects are attached to this command directly. A
					' SqlParameter can belong to only one parameter collection at a time, so
					' callers should pass new parameter instances on each call.
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(scCommand)
						ds = New clsDsTransactionHold
						' Rows are loaded into a table named "TransactionHold" inside the typed
						' DataSet, which is the name callers use to find them.
						daAdapter.Fill(ds, "TransactionHold")
					End Using

				End Using
				scConnection.Close()
			End Using

			Return ds

		Catch exThreadAbort As Threading.ThreadAbortException

			' ThreadAbortException is rethrown unchanged, so it is not folded into the
			' ApplicationException built below.
			Throw

		Catch ex As Exception

			' The wrapper copies the original message and keeps ex as InnerException, so callers
			' see the method context plus the underlying SQL or validation text.
			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetRecord: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns a clsDsTransactionHold strongly typed DataSet containing records
	''' from the TransactionHold table.
	''' </summary>
	''' <param name="aspParams">The array of SqlParameters that specify the query.
	''' Example: "WHERE [Name] LIKE @Name"</param>
	''' <returns>clsDsTransactionHold</returns>
	''' <remarks>The returned clsDsTransactionHold strongly typed DataSet contains
	''' one named table, "TransactionHold".</remarks>
	Friend Shared Function GetRecordLike( _
	  ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDsTransactionHold
		' The flow is the same as GetRecord; only the operator chosen for each parameter differs.
		Try

			Dim lstClauses As New List(Of String)()
			For Each s As SqlParameter In aspParams
				If Not s.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException( _
				  "Parameter name missing leading '@'. Parameter: " & s.ParameterName)
				' The operator depends on the runtime type of Value, not on the column. A String
				' value such as "Lay%" on @Comment gives "[Comment] LIKE @Comment", where % and _
				' act as wildcards. An Integer 3 on @StoreID gives "[StoreID] = @StoreID". A
				' string with no wildcards matches much like equality.
				If TypeOf s.Value Is String Then
					lstClauses.Add("[" & s.ParameterName.Trim("@"c) & "] LIKE " & s.ParameterName)
				Else
					' A value of Nothing or DBNull is not a String, so it also lands here and gets
					' "=".
					lstClauses.Add("[" & s.ParameterName.Trim("@"c) & "] = " & s.ParameterName)
				End If
			Next

			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
			If lstClauses.Count > 0 Then _
			  strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

			Dim ds As clsDsTransactionHold
			' Like GetRecord, this opens its own connection, and Using releases it on every path.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The same ownership rule applies as in GetRecord: each SqlParameter passed
					' here is taken into this command's collection.
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(scCommand)
						ds = New clsDsTransactionHold
						daAdapter.Fill(ds, "TransactionHold")
					End Using

				End Using
				scConnection.Close()
			End Using

			Return ds

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetRecord: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Queried Select - clsDrTransactionHold "

	''' <summary>
	''' Returns a record from the TransactionHold table as
	''' a clsDrTransactionHold object.
	''' </summary>
	''' <returns>clsDrTransactionHold</returns>
	Friend Shared Function GetDataRow( _
	  ByVal scConnection As SqlConnection _
	  ) As clsDrTransactionHold
		' With no parameters there is no WHERE, so this reads the whole table and keeps only the
		' first row the server returns. With no ORDER BY, which row comes first is not fixed.
		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

			Dim dr As clsDrTransactionHold = Nothing
			' The command runs on the caller's connection. SqlDataAdapter.Fill opens a closed
			' connection and closes it again afterwards, but leaves an already open connection
			' open.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtTransactionHold()
						daAdapter.Fill(dt)
						' An empty result leaves dr as Nothing, so callers must check for Nothing.
						' The cast succeeds only if clsDtTransactionHold produces
						' clsDrTransactionHold rows; otherwise the InvalidCastException is wrapped
						' by the handler below.
						If dt.Rows.Count > 0 Then dr = CType(dt.Rows(0), clsDrTransactionHold)
					End Using
				End Using
			End Using

			Return dr

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' The wrapping is the same as in the other methods; the message names GetDataRow for
			' every row-returning overload.
			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns a record from the TransactionHold table as
	''' a clsDrTransactionHold object.
	''' </summary>
	''' <param name="aspParams">The array of SqlParameters that specify the query.
	''' Example: "WHERE [Field1] = @Field1 AND [Field2] = @Field2"</param>
	''' <returns>clsDrTransactionHold</returns>
	Friend Shared Function GetDataRow( _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDrTransactionHold
		' Builds filters the same way as GetRecord, but runs on the caller's connection and
		' returns at most one row.
		Try

			Dim lstClauses As New List(Of String)()
			For Each s As SqlParameter In aspParams
				If Not s.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException( _
				  "Parameter name missing leading '@'. Parameter: " & s.ParameterName)
				' For example, @BatchNumber gives "[BatchNumber] = @BatchNumber"; several
				' parameters must all match, because they are joined with AND.
				lstClauses.Add("[" & s.ParameterName.Trim("@"c) & "] = " & s.ParameterName)
			Next

			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
			If lstClauses.Count > 0 Then _
			  strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

			Dim dr As clsDrTransactionHold = Nothing
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtTransactionHold()
						daAdapter.Fill(dt)
						' When several rows match, only row 0 is returned and the rest are
						' dropped.
						If dt.Rows.Count > 0 Then dr = CType(dt.Rows(0), clsDrTransactionHold)
					End Using
				End Using
			End Using

			Return dr

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns a record from the TransactionHold table as
	''' a clsDrTransactionHold object.
	''' </summary>
	''' <param name="aspParams">The array of SqlParameters that specify the query.
	''' Example: "WHERE [Name] LIKE @Name"</param>
	''' <returns>clsDrTransactionHold</returns>
	Friend Shared Function GetDataRowLike( _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDrTransactionHold
		' Combines GetRecordLike's choice between LIKE and = with the first-row result of
		' GetDataRow.
		Try

			Dim lstClauses As New List(Of String)()
			For Each s As SqlParameter In aspParams
				If Not s.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException( _
				  "Parameter name missing leading '@'. Parameter: " & s.ParameterName)
				' A String value, even one without wildcards, gets LIKE; any other type, including
				' numbers and dates, gets "=".
				If TypeOf s.Value Is String Then
					lstClauses.Add("[" & s.ParameterName.Trim("@"c) & "] LIKE " & s.ParameterName)
				Else
					lstClauses.Add("[" & s.ParameterName.Trim("@"c) & "] = " & s.ParameterName)
				End If
			Next

			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
			If lstClauses.Count > 0 Then _
			  strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

			Dim dr As clsDrTransactionHold = Nothing
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtTransactionHold()
						daAdapter.Fill(dt)
						' A pattern such as "A%" may match many rows. Which one is row 0 depends
						' on server order, since no ORDER BY is added.
						If dt.Rows.Count > 0 Then dr = CType(dt.Rows(0), clsDrTransactionHold)
					End Using
				End Using
			End Using

			Return dr

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns a single record as a clsDrTransactionHold object
	''' from the TransactionHold table identified by the key.
	''' </summary>
	''' <param name="intID">Primary Key ID field</param>
	''' <returns>clsDrTransactionHold</returns>
	Friend Shared Function GetDataRow( _
	  ByVal scConnection As SqlConnection, _
	  ByVal intID As Integer _
	  ) As clsDrTransactionHold
		' Key lookup: only the ID decides the match, so at most one row is expected.
		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			  " FROM [TransactionHold] WHERE [ID] = @ID"

			Dim dr As clsDrTransactionHold = Nothing
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' AddWithValue infers an int parameter from the Integer argument, so the
				' comparison with [ID] is typed rather than built from text.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtTransactionHold()
						daAdapter.Fill(dt)
						' An ID with no row, such as 0 or a key that was removed, returns Nothing
						' instead of throwing.
						If dt.Rows.Count > 0 Then dr = CType(dt.Rows(0), clsDrTransactionHold)
					End Using
				End Using
			End Using

			Return dr

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetDataRow: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Select All - clsDtTransactionHold "

	''' <summary>
	''' If we need to return a clsDtTransactionHold, we would typically select all rows
	''' from the database table. Since we are returning the data in a
	''' strongly typed schema table class derived from the .NET Framework class
	''' DataTable, we can then use the strongly typed table as we would
	''' the native DataTable class.
	''' </summary>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTable( _
	  ByVal scConnection As SqlConnection _
	  ) As clsDtTransactionHold
		' Reads every row with no filter or order, on the caller's connection, which Fill opens
		' and closes if it is not already open.
		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scCommand)
					' The table is not in a Using because it is returned, so the caller owns it
					' and must dispose it.
					Dim dt As New clsDtTransactionHold()
					daAdapter.Fill(dt)

					' Returning from inside the Using blocks still disposes the adapter and the
					' command before control leaves.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' Any SQL or connection error comes back as an ApplicationException, with the original
			' kept as the inner exception.
			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetDataTable: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' If we need to return a clsDtTransactionHold, we would typically select all rows
	''' from the database table. Since we are returning the data in a
	''' strongly typed schema table class derived from the .NET Framework class
	''' DataTable, we can then use the strongly typed table as we would
	''' the native DataTable class.
	''' </summary>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTableSort( _
	  ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection _
	  ) As clsDtTransactionHold
		' The ORDER BY text is validated before any SQL is built, so rejected input never reaches
		' the server.
		Try

			' The pattern accepts one or more comma-separated names. Each name is a plain word or
			' a bracketed name of word characters and spaces, may be dotted (as in dbo.[ID]), and
			' may be followed by ASC or DESC in any case. For example, "[TransactionTime] desc,
			' ID" passes, but text with semicolons, quotes or parentheses fails, as does a name
			' followed by a word other than ASC or DESC. Null skips the check, and blank text
			' matches because the whole list is optional.
			If strOrderBy IsNot Nothing AndAlso _
			  Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
			  Throw New ApplicationException( _
			  "Invalid ORDER BY clause: " & strOrderBy)

			' The checked text, when not blank, is appended verbatim, so it must name real columns
			' and optional ASC/DESC.
			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			  " FROM [TransactionHold]"
			' Null or blank text adds no ORDER BY, which gives the same result as the unsorted
			' GetDataTable.
			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then _
			  strSql &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim dt As New clsDtTransactionHold()
					' Fill keeps the row order the server returns, so the sort given above carries
					' through to dt.Rows.
					daAdapter.Fill(dt)

					Return dt
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' The message names GetDataTable, so errors from this sorted overload read the same as
			' errors from the unsorted one, including the wrapped "Invalid ORDER BY clause" error.
			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetDataTable: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' If we need to return a clsDtTransactionHold, we would typically select all rows
	''' from the database table. Since we are returning the data in a
	''' strongly typed schema table class derived from the .NET Framework class
	''' DataTable, we can then use the strongly typed table as we would
	''' the native DataTable class.
	''' </summary>
	''' <param name="aspParams">The array of SqlParameters that specify the query.
	''' Example: "WHERE [Field1] = @Field1 AND [Field2] = @Field2"</param>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTable( _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDtTransactionHold
		' A filtered version of GetDataTable: it builds the same equality clauses as GetRecord and
		' returns every matching row, not just the first.
		Try

			Dim lstClauses As New List(Of String)()
			For Each s As SqlParameter In aspParams
				If Not s.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException( _
				  "Parameter name missing leading '@'. Parameter: " & s.ParameterName)
				' For example, @CustomerID set to 42 gives "[CustomerID] = @CustomerID", and the
				' value 42 is sent as a parameter, not as text in the query.
				lstClauses.Add("[" & s.ParameterName.Trim("@"c) & "] = " & s.ParameterName)
			Next

			Dim strSql As String = "SELECT [ID], [StoreID], [TransactionType]" & _
			  ", [HoldComment], [RecallID], [Comment], [PriceLevel]" & _
			  ", [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID]" & _
			  ", [DeltaDeposit], [DepositOverride], [DepositPrevious]" & _
			  ", [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID]" & _
			  ", [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			  ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride]" & _
			  ", [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes]" & _
			  ", [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType]" & _
			  ", [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			  ", [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
			' With no parameters this returns the whole table, the same as the one-argument
			' overload.
			If lstClauses.Count > 0 Then _
			  strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' Each SqlParameter passed in is taken into this command's collection, so new
				' instances are needed for every call.
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim dt As New clsDtTransactionHold()
					daAdapter.Fill(dt)

					' The returned table belongs to the caller, while the command and adapter are
					' disposed as the Using blocks exit.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			  "clsDbTransactionHold.GetDataTable: Error retrieving data from table " & _
			  """TransactionHold"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#End Region

End Class
