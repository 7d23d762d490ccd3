Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPIC_Order

#Region "GetDataRow"

	''' <summary>
	''' Fills a clsDrPIC_Order with values from the database.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDrPIC_Order.</returns>
	''' <remarks>If criteria return more than one result, only the first will be returned.</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbPIC_Order.clsDrPIC_Order

		Dim drReturn As clsDrPIC_Order = Nothing

		Try

			Dim lsWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			For Each spParam As SqlParameter In aspParams

				' The same name serves as the SQL placeholder, so it must begin with '@'. The
				' general handler below catches this exception and wraps it with the method
				' prefix.
				If Not spParam.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The parameter name without its '@' is used as the column name, so "@ItemID"
					' gives "[ItemID] = @ItemID". Names must match PIC_Order columns or the query
					' fails when it runs.
					lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			' Conditions are joined with AND. With no parameters there is no WHERE clause and
			' every row is read.
			If lsWhere.Count > 0 Then strSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				' The timeout is in seconds. A query that runs longer raises an error, which the
				' handler below wraps.
				scmdExecute.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command and supply the
				' values for the placeholders built above.
				scmdExecute.Parameters.AddRange(aspParams)

				Using sdaFill As New SqlDataAdapter(scmdExecute)
					Using dtblFill As New clsDbPIC_Order.clsDtPIC_Order

						sdaFill.Fill(dtblFill)

						' Only the first row is returned. Without ORDER BY, SQL Server does not
						' guarantee which row comes first when several match. The cast relies on
						' clsDtPIC_Order creating clsDrPIC_Order rows. With no match the result
						' stays Nothing.
						If dtblFill.Rows.Count > 0 Then drReturn = DirectCast(dtblFill.Rows(0), clsDbPIC_Order.clsDrPIC_Order)

					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			' Thread aborts are rethrown as they are, so they are not wrapped in
			' ApplicationException by the handler below.
			Throw

		Catch ex As Exception

			' Every other failure, including a timeout or the '@' check above, is wrapped with the
			' method and table name. The original error stays available as InnerException.
			Throw New ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return drReturn

	End Function

	''' <summary>
	''' Fills a clsDrPIC_Order with values from the database, using LIKE for strings, = for all other types.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDrPIC_Order.</returns>
	''' <remarks>If criteria return more than one result, only the first will be returned.</remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbPIC_Order.clsDrPIC_Order

		Dim drReturn As clsDrPIC_Order = Nothing

		Try

			Dim lsWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else

					' The choice follows the runtime type of Value, not SqlDbType, so a Nothing or
					' DBNull value gets "=". String values are used as LIKE patterns: the caller
					' supplies any % or _ wildcards, and without them the value must match as
					' written.
					If TypeOf spParam.Value Is String Then
						lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If

				End If

			Next

			If lsWhere.Count > 0 Then strSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				scmdExecute.Parameters.AddRange(aspParams)

				Using sdaFill As New SqlDataAdapter(scmdExecute)
					Using dtblFill As New clsDbPIC_Order.clsDtPIC_Order

						sdaFill.Fill(dtblFill)

						If dtblFill.Rows.Count > 0 Then drReturn = DirectCast(dtblFill.Rows(0), clsDbPIC_Order.clsDrPIC_Order)

					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return drReturn

	End Function

	''' <summary>
	''' Fills a clsDrPIC_Order with values from the database.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDrPIC_Order.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbPIC_Order.clsDrPIC_Order

		Dim drReturn As clsDrPIC_Order = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"
			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				' The Integer argument makes AddWithValue send @ID as an int parameter.
				scmdExecute.Parameters.AddWithValue("@ID", intID)

				Using sdaFill As New SqlDataAdapter(scmdExecute)
					Using dtblFill As New clsDbPIC_Order.clsDtPIC_Order

						sdaFill.Fill(dtblFill)

						' If no row has this ID, the result stays Nothing.
						If dtblFill.Rows.Count > 0 Then drReturn = DirectCast(dtblFill.Rows(0), clsDbPIC_Order.clsDrPIC_Order)

					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return drReturn

	End Function

#End Region

#Region "GetDataTable"

	''' <summary>
	''' Fills a clsDtPIC_Order from the database.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbPIC_Order.clsDtPIC_Order

		' Left unassigned here. Any failure throws, so Return is reached only after Fill has run.
		Dim dtReturn As clsDbPIC_Order.clsDtPIC_Order

		Try

			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtReturn = New clsDbPIC_Order.clsDtPIC_Order
					sdaFill.Fill(dtReturn)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Fills a clsDtPIC_Order from the database, sorted by method argument.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by, including 'ASC' or 'DESC' after column name as necessary.</param>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new sorted clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbPIC_Order.clsDtPIC_Order

		Dim dtReturn As clsDbPIC_Order.clsDtPIC_Order

		Try

			' The sort text goes through GetSafeOrderBy, which throws on anything but known
			' columns and ASC or DESC. The handler below wraps that exception like any other.
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] ORDER BY " & GetSafeOrderBy(strOrderBy)
			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtReturn = New clsDbPIC_Order.clsDtPIC_Order
					sdaFill.Fill(dtReturn)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Fills a clsDtPIC_Order from the database.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbPIC_Order.clsDtPIC_Order

		Dim dtReturn As clsDbPIC_Order.clsDtPIC_Order

		Try

			Dim lsWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Same exact-match rule as GetDataRow. An empty parameter list returns the
					' whole table.
					lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lsWhere.Count > 0 Then strSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				scmdExecute.Parameters.AddRange(aspParams)

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtReturn = New clsDbPIC_Order.clsDtPIC_Order
					sdaFill.Fill(dtReturn)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Fills a clsDtPIC_Order from the database, sorted by method argument.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by, including 'ASC' or 'DESC' after column name as necessary.</param>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new sorted clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbPIC_Order.clsDtPIC_Order

		Dim dtReturn As clsDbPIC_Order.clsDtPIC_Order

		Try

			Dim lsWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lsWhere.Count > 0 Then strSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

			' ORDER BY has to follow the WHERE clause, so it is appended only after the filter is
			' complete.
			strSQL &= " ORDER BY " & GetSafeOrderBy(strOrderBy)

			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				scmdExecute.Parameters.AddRange(aspParams)

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtReturn = New clsDbPIC_Order.clsDtPIC_Order
					sdaFill.Fill(dtReturn)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Fills a clsDtPIC_Order from the database, using LIKE for strings, and = for all other types.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbPIC_Order.clsDtPIC_Order

		Dim dtReturn As clsDbPIC_Order.clsDtPIC_Order

		Try

			Dim lsWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else

					' Same rule as GetDataRowLike: string values become LIKE patterns, and all
					' other values use "=".
					If TypeOf spParam.Value Is String Then
						lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If

				End If

			Next

			If lsWhere.Count > 0 Then strSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				scmdExecute.Parameters.AddRange(aspParams)

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtReturn = New clsDbPIC_Order.clsDtPIC_Order
					sdaFill.Fill(dtReturn)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Fills a clsDtPIC_Order from the database, using LIKE for strings, and = for all other types, sorted by method argument.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by, including 'ASC' or 'DESC' after column name as necessary.</param>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbPIC_Order.clsDtPIC_Order

		Dim dtReturn As clsDbPIC_Order.clsDtPIC_Order

		Try

			Dim lsWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else

					If TypeOf spParam.Value Is String Then
						lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						lsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If

				End If

			Next

			If lsWhere.Count > 0 Then strSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

			' Appended after the WHERE clause for the same reason as in GetDataTableSort.
			strSQL &= " ORDER BY " & GetSafeOrderBy(strOrderBy)

			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				scmdExecute.Parameters.AddRange(aspParams)

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtReturn = New clsDbPIC_Order.clsDtPIC_Order
					sdaFill.Fill(dtReturn)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Fills a clsDtPIC_Order from the database.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbPIC_Order.clsDtPIC_Order

		Dim dtTable As clsDbPIC_Order.clsDtPIC_Order

		Try

			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"
			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				scmdExecute.Parameters.AddWithValue("@ID", intID)

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtTable = New clsDbPIC_Order.clsDtPIC_Order
					' If no row has this ID, the table comes back empty rather than Nothing.
					sdaFill.Fill(dtTable)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtTable

	End Function

	''' <summary>
	''' Fills a clsDtPIC_Order from the database, sorted by method argument.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by, including 'ASC' or 'DESC' after column name as necessary.</param>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new sorted clsDtPIC_Order.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbPIC_Order.clsDtPIC_Order

		Dim dtTable As clsDbPIC_Order.clsDtPIC_Order

		Try

			' WHERE comes before ORDER BY in this fixed text. The sort only matters if more than
			' one row shares the ID.
			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID ORDER BY " & GetSafeOrderBy(strOrderBy)
			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15
				scmdExecute.Parameters.AddWithValue("@ID", intID)

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dtTable = New clsDbPIC_Order.clsDtPIC_Order
					sdaFill.Fill(dtTable)

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dtTable

	End Function

#End Region

#Region "GetDataSet"

	''' <summary>
	''' Fills a clsDsPIC_Order from the database.
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new clsDsPIC_Order.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsPIC_Order

		Dim dsReturn As clsDsPIC_Order

		Try

			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dsReturn = New clsDsPIC_Order
					' Filling by the name "PIC_Order" puts the rows in the data set's table of
					' that name. A different name would make the adapter create a separate table.
					sdaFill.Fill(dsReturn, "PIC_Order")

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Fills a clsDsPIC_Order from the database, sorted by method argument.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by, including 'ASC' or 'DESC' after column name as necessary.</param>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A new sorted clsDsPIC_Order.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsPIC_Order

		Dim dsReturn As clsDsPIC_Order

		Try

			Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] ORDER BY " & GetSafeOrderBy(strOrderBy)
			Using scmdExecute As New SqlCommand(strSQL, scConnection)
				scmdExecute.CommandTimeout = 15

				Using sdaFill As New SqlDataAdapter(scmdExecute)

					dsReturn = New clsDsPIC_Order
					' Uses the same table name as GetDataSet, so the sorted rows land in the typed
					' table.
					sdaFill.Fill(dsReturn, "PIC_Order")

				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dsReturn

	End Function

#End Region

	''' <summary>
	''' Checks a sort expression against the table's columns and rebuilds it with quoted column names.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by, each optionally followed by 'ASC' or 'DESC'.</param>
	''' <returns>The sort expression, safe to append after ORDER BY.</returns>
	Private Shared Function GetSafeOrderBy(ByVal strOrderBy As String) As String

		' Only names listed here can reach an ORDER BY clause, so this list must match the columns
		' in the SELECT lists above.
		Dim astrColumns() As String = {"ID", "OrderID", "ItemID", "QuantityOnOrder", "QuantityRTD", "QuantityReceived", "Completed", "Status"}
		Dim lsOrder As New List(Of String)

		' A null or empty expression, or an empty item such as one after a trailing comma, gives a
		' part with no tokens and throws below. Callers must always pass at least one column.
		For Each strPart As String In If(strOrderBy, "").Split(","c)

			Dim astrTokens() As String = strPart.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
			' Each item is one column name and at most one direction word. Anything longer, such
			' as "ID DESC X", is rejected.
			If astrTokens.Length < 1 OrElse astrTokens.Length > 2 Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			Dim strName As String = astrTokens(0)
			' Brackets are stripped only around a non-empty name, so "[]" stays as it is and then
			' fails the column lookup.
			If strName.StartsWith("[") AndAlso strName.EndsWith("]") AndAlso strName.Length > 2 Then strName = strName.Substring(1, strName.Length - 2)

			Dim strColumn As String = astrColumns.FirstOrDefault(Function(s) String.Equals(s, strName, StringComparison.OrdinalIgnoreCase))
			If strColumn Is Nothing Then Throw New ApplicationException("Invalid sort column: " & astrTokens(0))

			Dim strDirection As String = ""
			If astrTokens.Length = 2 Then
				If String.Equals(astrTokens(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrTokens(1), "DESC", StringComparison.OrdinalIgnoreCase) Then
					' The direction is written in upper case, so "desc" becomes " DESC". With no
					' direction, SQL Server sorts ascending.
					strDirection = " " & astrTokens(1).ToUpperInvariant()
				Else
					Throw New ApplicationException("Invalid sort direction: " & astrTokens(1))
				End If
			End If

			' The emitted name comes from astrColumns, not from the caller's text, so only listed
			' names appear, in their own casing. Example: "orderid desc, [Status]" becomes
			' "[OrderID] DESC, [Status]".
			lsOrder.Add("[" & strColumn & "]" & strDirection)

		Next

		Return Join(lsOrder.ToArray(), ", ")

	End Function

End Class
