' Reads rows of the [Order] table into clsDsOrder datasets or single clsDrOrder rows, always
' selecting the same fixed column list. Filter values arrive as SqlParameter objects whose names,
' minus the '@', double as column names, so each parameter becomes one condition and the
' conditions are joined with AND. The Like variants switch string-valued conditions to LIKE, and
' the sorted variants append a caller-supplied ORDER BY only after IsSafeOrderBy has approved it.
' Every query runs on the caller's connection with a 15-second timeout, and any failure except a
' thread abort comes back as an ApplicationException carrying the original error as its inner
' exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbOrder


	#Region " Select Methods "

	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder
		Try
			Dim astrWheres As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name is the only source of the column name, so the '@' prefix is a
				' precondition. The exception thrown here is caught by this method's own handler
				' below, so callers receive it as the InnerException of the wrapping
				' ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim('@'c) strips the prefix to get the column, so "@StoreID" gives "[StoreID] =
				' @StoreID". The value itself stays in the parameter and never enters the SQL
				' text.
				astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Without this guard, an empty parameter list would leave a dangling WHERE; skipping
			' it returns the whole table instead.
			If astrWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
			End If
			' ORDER BY cannot take a parameter, so the text is concatenated verbatim and must be
			' checked before it is appended.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			strSQL &= " ORDER BY " & strOrderBy
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				' CommandTimeout is in seconds. A query running past 15 raises a SqlException,
				' which the handler below wraps.
				scmCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are attached directly rather than copied.
				' Their names match the WHERE text exactly because that text was built from these
				' same objects.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					' Fill opens the connection if it is closed and closes it again afterwards,
					' but leaves an already open connection open. The rows land in the dataset
					' table named "Order".
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Thread aborts pass through unwrapped. Everything else, including the '@' and
			' sort-validation exceptions thrown inside the Try, is wrapped with the original as
			' InnerException.
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' Same parameter-driven filter as the sorted overload, without ORDER BY. String values are
	''' matched with LIKE, so the caller puts any wildcards in the value itself.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder
		Try
			Dim astrWheres As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The test is on the runtime type of Value. "%rush%" as a String gives "[Comment]
				' LIKE @Comment", while an Int32 7 gives "[CustomerID] = @CustomerID". A value of
				' Nothing or DBNull is not a String, so it takes the = branch.
				If TypeOf spParam.Value Is String Then
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
			End If
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' Combines the LIKE filtering of GetDataSetLike with the validated ORDER BY of GetDataSetSort.
	''' The WHERE clause is built first, so the sort text is always the last thing appended.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder
		Try
			Dim astrWheres As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
			End If
			' A rejected sort throws before any command is created, so no query reaches the
			' server.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			strSQL &= " ORDER BY " & strOrderBy
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' Single-key lookup. AddWithValue infers an int parameter from the Int32 argument. An ID with
	''' no match yields a dataset with no order rows rather than an error.
	''' </summary>
	Friend Shared Function GetDataSet( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Int32) As clsDsOrder
		Try
			Dim strSQL As String = _
			    "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
			    "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
			    "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
			    "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
			    "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
			    "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
			    "[DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID"
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' The sort text is checked before the SQL string is even built. Because [ID] is fixed to one
	''' value, the ORDER BY only changes anything if several rows share that ID.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Int32) As clsDsOrder
		Try
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			Dim strSQL As String = _
			    "SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
			    "[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
			    "[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
			    "[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
			    "[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
			    "[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
			    "[DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID ORDER BY " & strOrderBy
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetDataSet: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function


	''' <summary>
	''' Runs the same query as GetDataSet(scConnection, intID). Only the method name in the error
	''' message differs, and the result is still a whole dataset rather than a single row.
	''' </summary>
	Friend Shared Function GetRecord( _
	    ByVal scConnection As SqlConnection, _
	    ByVal intID As Int32) As clsDsOrder
		Try
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order] WHERE [ID] = @ID"
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetRecord: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' Equality-only filtering like GetDataSetSort's parameter overload, but without a sort. The
	''' returned dataset holds every matching row, not just one.
	''' </summary>
	Friend Shared Function GetRecord( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder
		Try
			Dim astrWheres As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
			End If
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetRecord: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' LIKE-for-strings filtering identical to GetDataSetLike, differing only in the method name
	''' reported when an error is wrapped.
	''' </summary>
	Friend Shared Function GetRecordLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsOrder
		Try
			Dim astrWheres As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
			End If
			' Populate data table
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Dim dsOrder As New clsDsOrder
					sdaDataAdapter.Fill(dsOrder, "Order")
					Return dsOrder
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetRecord: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
	End Function

	' Allows only column names, brackets, commas, periods and sort keywords in a sort expression
	Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean
		' Nothing is accepted here, as is an empty or blank string.
		If strOrderBy Is Nothing Then
			Return True
		End If
		' The first pass is a character whitelist: letters and digits (Unicode, per
		' Char.IsLetterOrDigit), space, square brackets, comma, period and underscore. Anything
		' else fails at once, for example "Total-1" returns False on the '-', and a tab or
		' parenthesis is rejected the same way.
		For Each chrValue As Char In strOrderBy
			If Not (Char.IsLetterOrDigit(chrValue) OrElse " [],._".IndexOf(chrValue) >= 0) Then
				Return False
			End If
		Next
		' Each comma-separated item must be one column name, optionally followed by ASC or DESC.
		Dim strName As String = "(\[[^\]]*\]|\w+)(\.(\[[^\]]*\]|\w+))*"
		' Whitespace is allowed around each item. ASC or DESC must be separated from the name by
		' at least one space, and IgnoreCase makes "desc" valid too.
		Dim strItem As String = "\s*" & strName & "(\s+(ASC|DESC))?\s*"
		' Worked cases: "[Time] DESC, ID" matches two items and passes. "Total DESC DESC" and
		' "Time," fail because the pattern accepts neither a second keyword nor an empty item. A
		' blank string passes through the Trim test, and a bare number such as "1" matches \w+ and
		' is accepted.
		Return strOrderBy.Trim().Length = 0 OrElse _
			Regex.IsMatch(strOrderBy, "^" & strItem & "(," & strItem & ")*$", RegexOptions.IgnoreCase)
	End Function

	#End Region


	#Region " GetDataRow "

	''' <summary>
	''' Reads the whole table with no filter or sort and returns only the first row the server
	''' sends, or Nothing when the table is empty. Which row comes first is not fixed by the query.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction) As clsDrOrder
		' Declared outside the Try so that the row, or Nothing, can be returned after the
		' handlers.
		Dim drOrder As clsDrOrder = Nothing
		Try
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order]"
			' Populate data row
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' The command is given the transaction because SqlClient refuses to run a command
				' on a connection with a pending local transaction unless the command is enlisted
				' in it. Passing Nothing is accepted when no transaction is open.
				scmCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Using dtOrder As New clsDtOrder
						sdaDataAdapter.Fill(dtOrder)
						If dtOrder.Rows.Count > 0 Then
							' The cast relies on clsDtOrder producing clsDrOrder rows; a mismatch
							' surfaces as a wrapped InvalidCastException. The returned row still
							' belongs to dtOrder, which is disposed when the Using block ends.
							drOrder = DirectCast(dtOrder.Rows(0), clsDrOrder)
						End If
					End Using
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
		Return drOrder
	End Function

	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDrOrder
		Dim drOrder As clsDrOrder = Nothing
		Try
			Dim astrWheres As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = _
				"SELECT [StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], " & _
				"[ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], " & _
				"[ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], " & _
				"[ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], " & _
				"[ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], " & _
				"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
				"[DefaultTaxChangeReasonCodeID] FROM [Order]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
			End If
			' Populate data row
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				' The parameters are added to a command already bound to the transaction, so the
				' filtered read sees that transaction's uncommitted changes.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					Using dtOrder As New clsDtOrder
						sdaDataAdapter.Fill(dtOrder)
						If dtOrder.Rows.Count > 0 Then
							drOrder = DirectCast(dtOrder.Rows(0), clsDrOrder)
						End If
					End Using
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException _
				("clsDbOrder.GetDataRow: Error retrieving data from table ""Order"": " & exc.Message, exc)
		End Try
		' Reached only when no exception escaped. The result is Nothing if nothing matched,
		' otherwise the first filled row.
		Return drOrder
	End Function

	#End Region


End Class
