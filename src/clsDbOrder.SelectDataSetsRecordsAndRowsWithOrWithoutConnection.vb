' Loads rows of the SQL Server [Order] table into typed ADO.NET containers, always selecting the
' same fixed list of columns. The methods differ in how they filter, by an integer @ID or by
' caller-supplied SqlParameters whose names become column names, and in whether they sort. The
' clsDsOrder methods open and dispose their own connection from Settings.RmsConnectionString and
' return every matching row, while the GetDataRow family runs on a connection the caller owns and
' returns only the first row or Nothing. Every method wraps a failure in an ApplicationException
' that keeps the original as the inner exception.
Option Explicit On
Option Strict On

Imports System
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbOrder

#Region " Methods "

	''' <summary>
	''' Builds a WHERE clause from the parameters and then appends strOrderBy, so the result is
	''' filtered and sorted. String values are matched with LIKE and all other values with "=". With
	''' no parameters, every row in [Order] comes back in the order given.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
	ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder

		Try

			Dim strSelect As String
			' Holds one condition per parameter, in the order the parameters were passed, and is
			' joined with AND once the loop ends.
			Dim lstWhere As New List(Of String)
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

			' The text after the '@' in each parameter name is used as the column name, so a
			' parameter must be named after a column of [Order].
			For Each spParam As SqlParameter In aspParams

				' A name without a leading '@' would not match its placeholder in the SQL text.
				' The exception raised here is caught by the generic handler below and wrapped a
				' second time.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only String values get LIKE, so wildcards inside the value take effect. For
				' example, "@Comment" with the value "Rush%" gives "[Comment] LIKE @Comment",
				' while "@CustomerID" with the Integer 5 gives "[CustomerID] = @CustomerID". Trim
				' removes '@' from both ends of the name.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			' Two parameters give, for example, " WHERE [CustomerID] = @CustomerID AND [Comment]
			' LIKE @Comment". When the list is empty the WHERE keyword is left out entirely.
			If lstWhere.Count > 0 Then strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			' ORDER BY has to follow the WHERE clause, so it is appended last. strOrderBy is
			' inserted as raw SQL text, for example "[Time] DESC". An empty string leaves a bare
			' ORDER BY, which makes the server report a syntax error that reaches the caller
			' wrapped.
			strSelect &= " ORDER BY " & strOrderBy

			' This connection belongs to the method, and the Using block disposes it even if Fill
			' throws.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

					' CommandTimeout is measured in seconds. A query that runs longer fails and is
					' reported through the wrapping handler.
					scCommand.CommandTimeout = 15
					' The same SqlParameter objects are attached to the command, so each
					' placeholder written into strSelect finds its value by name.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

						' Assigning to the function name sets the return value. The rows are
						' loaded into a table named "Order" inside the new data set.
						GetDataSetLikeSort = New clsDsOrder
						sdaAdapter.Fill(GetDataSetLikeSort, "Order")

					End Using

				End Using

				' Disposing the connection at End Using would also close it. The explicit Close
				' only releases it a little earlier.
				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			' A thread abort is rethrown unchanged, so it is not reported as a data-retrieval
			' error.
			Throw

		Catch ex As Exception
			' Any other failure, including the missing-'@' check above, becomes an
			' ApplicationException whose message names the table and whose inner exception is the
			' original.
			Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a data set holding the [Order] rows whose [ID] equals intID. If no row matches, the
	''' "Order" table is simply empty.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsOrder

		Try

			Dim strSelect As String
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

					scCommand.CommandTimeout = 15
					' AddWithValue infers the parameter type from the Integer argument, so @ID is
					' sent as an int.
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

						GetDataSet = New clsDsOrder
						sdaAdapter.Fill(GetDataSet, "Order")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses the same single-ID filter as GetDataSet, with strOrderBy appended after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsOrder

		Try

			Dim strSelect As String
			' The ORDER BY text is concatenated directly onto the query, so it must be a valid SQL
			' sort list.
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

						GetDataSetSort = New clsDsOrder
						sdaAdapter.Fill(GetDataSetSort, "Order")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(intID) and returns the same kind of data set. Only the
	''' method name in the error message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsOrder

		Try

			Dim strSelect As String
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

						GetRecord = New clsDsOrder
						sdaAdapter.Fill(GetRecord, "Order")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetRecord: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters by equality on every parameter, whatever the type of its value. With no parameters
	''' it returns all rows, unsorted.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder

		Try

			Dim strSelect As String
			Dim lstWhere As New List(Of String)
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Unlike the LIKE variants, a String value here must match exactly, so "%" in the
				' value is compared literally.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			' Each condition is joined with AND, so a row must satisfy every parameter to be
			' returned.
			If lstWhere.Count > 0 Then strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

						GetRecord = New clsDsOrder
						sdaAdapter.Fill(GetRecord, "Order")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetRecord: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses the same String-means-LIKE rule as GetDataSetLikeSort but adds no ORDER BY, so rows
	''' come back in whatever order the server chooses.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder

		Try

			Dim strSelect As String
			Dim lstWhere As New List(Of String)
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' A String value without wildcard characters still goes through LIKE, which then
				' behaves much like an equality test.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstWhere.Count > 0 Then strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

						GetRecordLike = New clsDsOrder
						sdaAdapter.Fill(GetRecordLike, "Order")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetRecord: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads every row of [Order] and returns only the first one, with no ORDER BY, so which row
	''' comes first is up to the server. Returns Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbOrder.clsDrOrder

		' Starts the return value at Nothing, so the method returns Nothing when no row is found.
		GetDataRow = Nothing

		Try

			Dim strSelect As String
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

			' The caller owns scConnection, and this method never disposes or closes it.
			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

					Using dtTable As New clsDbOrder.clsDtOrder
						' If the connection is closed, Fill opens it and closes it again
						' afterward. If it is already open, it is left open.
						sdaAdapter.Fill(dtTable)

						' Only the first row is returned. Any further rows are loaded but then
						' ignored.
						If dtTable.Rows.Count > 0 Then

							' The cast succeeds because the rows of clsDtOrder are clsDrOrder
							' instances.
							GetDataRow = DirectCast(dtTable.Rows(0), clsDbOrder.clsDrOrder)

						End If

					End Using

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses equality filters like GetRecord(aspParams) but runs on the caller's connection and
	''' returns only the first matching row, or Nothing when none match.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbOrder.clsDrOrder

		GetDataRow = Nothing

		Try

			Dim strSelect As String
			Dim lstWhere As New List(Of String)
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, "@StoreID" with the value 1 becomes "[StoreID] = @StoreID".
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstWhere.Count > 0 Then strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

					Using dtTable As New clsDbOrder.clsDtOrder
						sdaAdapter.Fill(dtTable)

						If dtTable.Rows.Count > 0 Then

							GetDataRow = DirectCast(dtTable.Rows(0), clsDbOrder.clsDrOrder)

						End If

					End Using

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses the same LIKE-for-String filtering as GetRecordLike on the caller's connection, and
	''' returns only the first matching row or Nothing.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbOrder.clsDrOrder

		GetDataRowLike = Nothing

		Try

			Dim strSelect As String
			Dim lstWhere As New List(Of String)
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' A pattern such as "A%" can match several rows, and only the first one returned
				' by the server is kept.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstWhere.Count > 0 Then strSelect &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

					Using dtTable As New clsDbOrder.clsDtOrder
						sdaAdapter.Fill(dtTable)

						If dtTable.Rows.Count > 0 Then

							GetDataRowLike = DirectCast(dtTable.Rows(0), clsDbOrder.clsDrOrder)

						End If

					End Using

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			' The message names GetDataRow even though the failure happened in GetDataRowLike, so
			' search for both names when tracing an error.
			Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Looks up a single order by [ID] on the caller's connection. Returns Nothing when no row has
	''' that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDbOrder.clsDrOrder

		GetDataRow = Nothing

		Try

			Dim strSelect As String
			strSelect = "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID"

			Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection)

				scCommand.CommandTimeout = 15
				' The parameter is created inside the method, so the caller needs to pass only the
				' integer ID.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

					Using dtTable As New clsDbOrder.clsDtOrder
						sdaAdapter.Fill(dtTable)

						If dtTable.Rows.Count > 0 Then

							' When the ID matches, the result is the one row read from [Order] for
							' that ID.
							GetDataRow = DirectCast(dtTable.Rows(0), clsDbOrder.clsDrOrder)

						End If

					End Using

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
