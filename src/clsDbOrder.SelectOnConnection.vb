' Reads rows of the Order table over a caller-supplied SqlConnection and returns them either as a
' typed clsDtOrder table or inside a clsDsOrder dataset. Every method issues the same 29-column
' SELECT and differs only in how it narrows and orders the rows: no filter, one equality test per
' SqlParameter, LIKE tests for string parameters, or a fixed ID match. Each of these can be
' followed by a caller-written ORDER BY clause. The connection belongs to the caller and is not
' disposed here, while the command and adapter are disposed on every exit. Failures other than a
' thread abort come back as ApplicationException with the original kept as InnerException.
Partial Friend NotInheritable Class clsDbOrder

#Region "Static Methods"

	''' <summary>
	''' Returns every row of Order with no filter or ordering. An empty table yields a clsDtOrder
	''' with no rows rather than Nothing.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(
	 ByVal scConnection As SqlClient.SqlConnection) As clsDtOrder

		Try
			' The same column list is repeated in every method of this class, so adding, renaming
			' or removing a column means editing each copy to keep all results shaped alike.
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				' The timeout is in seconds. A query still running after 15 seconds fails with a
				' SqlException, which the catch below wraps.
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					' Fill opens the connection if it is closed and closes it again afterwards,
					' but leaves an already open connection open, so the caller's connection state
					' is preserved. Result columns are matched to the typed table's columns by
					' name.
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrowing with a bare Throw keeps the abort unwrapped and its stack intact, so it
			' is not turned into the ApplicationException below.
			Throw
		Catch ex As Exception
			' Any other failure, including SQL errors and timeouts, is wrapped with the table name
			' in the message, and the original exception stays available as InnerException.
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' strOrderBy is appended verbatim after ORDER BY, so it must already be valid T-SQL such as
	''' "[Time] DESC, [ID]". An empty string leaves a dangling ORDER BY, and the failed query
	''' surfaces as ApplicationException.
	''' </summary>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String,
	 ByVal scConnection As SqlClient.SqlConnection) As clsDtOrder

		Try
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] ORDER BY " & strOrderBy
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds a WHERE clause from the parameters themselves. Each parameter name, without its '@',
	''' is taken as the column name and tested for equality, and all tests are joined with AND.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtOrder

		Try
			Dim liParams As New List(Of String)()
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The name must begin with '@' because it is used unchanged as the placeholder in
				' the SQL text. This exception is raised inside the Try, so the caller receives it
				' wrapped in a second ApplicationException by the catch at the end.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example, "@CustomerID" gives "[CustomerID] = @CustomerID". Trim removes '@'
				' from both ends of the name, so the remainder must exactly match a column of
				' Order or the server rejects the query.
				liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the list is empty, no WHERE is added and every row is returned,
			' as in the parameterless overload. Two parameters such as @StoreID and @Closed give
			' "WHERE [StoreID] = @StoreID AND [Closed] = @Closed".
			If liParams.Count > 0 Then strSql &= " WHERE " & Join(liParams.ToArray(), " AND ")
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' The values travel as SQL parameters rather than as text inside the query, and
				' the same SqlParameter objects the caller passed are attached to this command.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the equality filter of the parameter overload with the caller's ordering text.
	''' </summary>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String,
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtOrder

		Try
			Dim liParams As New List(Of String)()
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If liParams.Count > 0 Then strSql &= " WHERE " & Join(liParams.ToArray(), " AND ")
			' ORDER BY has to follow WHERE in T-SQL, which is why it is appended after the filter
			' has been added.
			strSql &= " ORDER BY " & strOrderBy
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works like the parameter overload, but a string-valued parameter is compared with LIKE, so
	''' any wildcards in its value (% or _) act as patterns. Every other value type keeps an
	''' equality test.
	''' </summary>
	Friend Overloads Shared Function GetDataTableLike(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtOrder

		Try
			Dim liParams As New List(Of String)()
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice rests on the runtime type of Value, not on the parameter's SqlDbType.
				' For example, @Comment with Value "%late%" gives "[Comment] LIKE @Comment", and
				' @StoreID with Value 3 gives "[StoreID] = @StoreID".
				If TypeOf spParam.Value Is String Then
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Values that are not strings, such as numbers, dates and booleans, fall
					' through to exact matching.
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If liParams.Count > 0 Then strSql &= " WHERE " & Join(liParams.ToArray(), " AND ")
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Applies the same LIKE-or-equality filter as GetDataTableLike, then the caller's ORDER BY
	''' text after the WHERE clause.
	''' </summary>
	Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String,
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtOrder

		Try
			Dim liParams As New List(Of String)()
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If liParams.Count > 0 Then strSql &= " WHERE " & Join(liParams.ToArray(), " AND ")
			' This is appended whether or not a WHERE was built, so strOrderBy must be valid even
			' when no parameters are passed.
			strSql &= " ORDER BY " & strOrderBy
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fetches the Order rows whose ID equals intID. When none match, the returned table is empty.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal intID As Int32) As clsDtOrder

		Try
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID"
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
				' int.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String,
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal intID As Int32) As clsDtOrder

		Try
			' The sort text comes after the fixed ID filter, so it orders only the rows that match
			' intID.
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dtResult As New clsDtOrder
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataTable: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns all rows inside a clsDsOrder rather than a bare table, for callers that work with
	''' the dataset type.
	''' </summary>
	Friend Shared Function GetDataSet(
	 ByVal scConnection As SqlClient.SqlConnection) As clsDsOrder

		Try
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dsResult As New clsDsOrder
					' Fill targets the table named "Order" in the dataset, using that table if the
					' dataset already defines it and creating it otherwise. Callers read the rows
					' through that name, and the connection is opened and closed as in
					' GetDataTable.
					sdaAdapter.Fill(dsResult, "Order")
					Return dsResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works as the dataset counterpart of GetDataTableSort. The caller's ORDER BY text is appended
	''' verbatim, and the rows land in the dataset's "Order" table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String,
	 ByVal scConnection As SqlClient.SqlConnection) As clsDsOrder

		Try
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] ORDER BY " & strOrderBy
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dsResult As New clsDsOrder
					sdaAdapter.Fill(dsResult, "Order")
					Return dsResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works as the dataset counterpart of the parameter overload of GetDataTable, with the same
	''' '@' rule, the same name-to-column mapping and the same AND-joined equality tests.
	''' </summary>
	Friend Shared Function GetDataSet(
	 ByVal scConnection As SqlClient.SqlConnection,
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrder

		Try
			Dim liParams As New List(Of String)()
			Dim strSql As String = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				liParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters, no WHERE is added and the whole table is loaded into the
			' dataset.
			If liParams.Count > 0 Then strSql &= " WHERE " & Join(liParams.ToArray(), " AND ")
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
					Dim dsResult As New clsDsOrder
					sdaAdapter.Fill(dsResult, "Order")
					Return dsResult
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message names GetDataSet, so failures from the dataset methods can be told apart
			' from those of the table-returning methods.
			Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
