Partial Friend NotInheritable Class clsDbBatch

#Region "Fill DataRowLike"

	''' <summary>
	''' Populates a strongly typed DataRow from table Batch. Returns a DataRow value from table Batch if record is found.
	''' </summary>
	''' <param name="aspParams">Zero or more comma-delimited SqlParameter values, situated in an array, containing column name/value pairs. It is legal, but not recommended, to pass zero values, which will return the first row of the 'Batch' table.</param>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrBatch
		' Stays Nothing when no row matches.
		Dim dr As clsDrBatch = Nothing

		Try
			Dim sLst As New List(Of String)
			' Fill maps result columns to clsDtBatch by name, so this column list and the typed
			' table's columns must keep the same names.
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

			For Each p As SqlClient.SqlParameter In aspParams
				' The name doubles as the SQL placeholder, so without the leading '@' it would be
				' read as a column rather than a parameter. This throws before any connection is
				' opened and is rewrapped by the general catch below.
				If p.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' A string value is matched with LIKE and any other type with "=". A string
				' without % or _ still behaves as an exact match.
				If TypeOf p.Value Is String Then
					' The column name is the parameter name with '@' trimmed from both ends.
					' "@StoreID" yields "[StoreID] LIKE @StoreID", so each parameter name must
					' equal a Batch column name.
					sLst.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					sLst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			If sLst.Count > 0 Then
				' Conditions are joined with AND. Two parameters give "WHERE [StoreID] = @StoreID
				' AND [Status] = @Status". With no parameters no WHERE is added and the whole
				' table is read.
				strSql += " WHERE " & Join(sLst.ToArray, " AND ")

			End If

			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					' A query running past this limit raises a SqlException, which the catch below
					' wraps.
					cmd.CommandTimeout = 15                     ' Just 15 seconds
					' The caller's own SqlParameter objects are added to this command, so none of
					' them may already belong to another command's parameter collection.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						Using dt As New clsDtBatch
							da.Fill(dt)
							If dt.Rows.Count > 0 Then
								' Only the first row is kept. With several matches and no ORDER
								' BY, which row comes first is not defined by SQL Server.
								dr = DirectCast(dt.Rows(0), clsDrBatch)
							End If
						End Using
					End Using
				End Using

				' Dispose at End Using closes the connection again. If anything above throws, the
				' Using block still closes it.
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Every other failure, including timeouts and the missing-'@' check above, is rethrown
			' as ApplicationException with the original kept as InnerException.
			Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dr

	End Function

#End Region

#Region "Fill DataRow"

	''' <summary>
	''' Populates a strongly typed DataRow from table Batch. Returns a DataRow value from table Batch if record is found.
	''' </summary>
	''' <param name="intBatchNumber">An Int32 containing a value for column [BatchNumber] in the table [Batch].</param>
	Friend Shared Function GetDataRow(ByVal intBatchNumber As Int32) As clsDrBatch
		Dim dr As clsDrBatch = Nothing

		Try
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                         ' Just 15 seconds
					' AddWithValue infers an int parameter from the Int32 argument, matching the =
					' comparison on [BatchNumber].
					cmd.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						Using dt As New clsDtBatch
							da.Fill(dt)
							If dt.Rows.Count > 0 Then dr = DirectCast(dt.Rows(0), clsDrBatch)
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dr

	End Function

#End Region

#Region "Fill DataTable"

	''' <summary>
	''' Fills a strongly typed DataTable with all rows in table Batch. Returns a DataTable of clsDrBatch values.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtBatch
		' Assigned only inside Try. Every failure path throws, so the Return below always has a
		' table.
		Dim dt As clsDtBatch

		Try
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                 ' Just 15 seconds
					Using da As New SqlClient.SqlDataAdapter(cmd)
						' The table is returned rather than disposed, so the caller owns it. No
						' matching rows gives an empty table, never Nothing.
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

	''' <summary>
	''' Sort the database table by the column name provided in the strOrderBy string. Returns a DataTable of clsDrBatch values.
	''' </summary>
	''' <param name="strOrderBy">String containing a valid column name to sort by.</param>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtBatch
		Dim dt As clsDtBatch

		Try
			' strOrderBy is appended to the SQL text verbatim, so it must be a complete ORDER BY
			' expression such as "[OpeningTime] DESC". An empty string leaves a bare ORDER BY, and
			' the resulting syntax error comes back as ApplicationException.
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] ORDER BY " & strOrderBy
			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                 ' Just 15 seconds
					Using da As New SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

	''' <summary>
	''' Fills a strongly typed DataTable with rows in table Batch. Returns a DataTable of clsDrBatch values.
	''' </summary>
	''' <param name="aspParams">Zero or more comma-delimited SqlParameter values, situated in an array, containing column name/value pairs. Passing zero values returns the entire 'Batch' table.</param>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dt As clsDtBatch

		Try
			Dim sLst As New List(Of String)
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

			For Each p As SqlClient.SqlParameter In aspParams
				If p.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' Every value, strings included, is compared with "=", unlike the Like variants,
				' so % and _ in a string are matched literally.
				sLst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next
			If sLst.Count > 0 Then
				strSql += " WHERE " & Join(sLst.ToArray, " AND ")

			End If

			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                         ' Just 15 seconds
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

	''' <summary>
	''' Fills a strongly typed DataTable with rows in table [Batch]. Returns a DataTable of clsDrBatch values.
	''' </summary>
	''' <param name="aspParams">Zero to many SqlParameters containing column name/value pairs used to filter the returned records in the "WHERE" part of the Sql statement.</param>
	''' <param name="strOrderBy">String containing valid column names to sort by.</param>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dt As clsDtBatch

		Try
			Dim sLst As New List(Of String)
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

			For Each p As SqlClient.SqlParameter In aspParams
				If p.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				sLst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next
			If sLst.Count > 0 Then
				strSql += " WHERE " & Join(sLst.ToArray, " AND ")

			End If

			' ORDER BY must follow the WHERE clause, so it is appended only after the filter has
			' been built. strOrderBy is inserted verbatim.
			strSql += " ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                         ' Just 15 seconds
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

	''' <summary>
	''' Fills a strongly typed DataTable with rows in table Batch. Returns a DataTable of clsDrBatch values.
	''' </summary>
	''' <param name="aspParams">One or more comma-delimited SqlParameter values, situated in an array, containing column name/value pairs.</param>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dt As clsDtBatch

		Try
			Dim sLst As New List(Of String)
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

			For Each p As SqlClient.SqlParameter In aspParams
				If p.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' String values are matched with LIKE, so % and _ in the value act as wildcards;
				' "12%" matches every value starting with 12. Every other type, DBNull.Value
				' included, gets an equality test, and "= NULL" matches no rows under the default
				' ANSI_NULLS setting.
				If TypeOf p.Value Is String Then
					sLst.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					sLst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			If sLst.Count > 0 Then
				strSql += " WHERE " & Join(sLst.ToArray, " AND ")

			End If

			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                         ' Just 15 seconds
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

	''' <summary>
	''' Fills a strongly typed DataTable with rows in table [Batch]. Returns a DataTable of clsDrBatch values.
	''' </summary>
	''' <param name="aspParams">Zero to many SqlParameters containing column name/value pairs used to filter the returned records in the "WHERE" part of the Sql statement.</param>
	''' <param name="strOrderBy">String containing valid column names to sort by.</param>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtBatch
		Dim dt As clsDtBatch

		Try
			Dim sLst As New List(Of String)
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

			For Each p As SqlClient.SqlParameter In aspParams
				If p.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' Same rule as GetDataTableLike: strings use LIKE with caller-supplied wildcards,
				' all other values use "=".
				If TypeOf p.Value Is String Then
					sLst.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					sLst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			If sLst.Count > 0 Then
				strSql += " WHERE " & Join(sLst.ToArray, " AND ")

			End If

			strSql += " ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                         ' Just 15 seconds
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

#End Region

#Region "Fill DataTable By User Defined Query"

	''' <summary>
	''' Returns a DataTable from the Batch table based on the value provided. Returns a DataTable of clsDrBatch values.
	''' </summary>
	''' <param name="intBatchNumber">An Int32 containing a value for column [BatchNumber] in the table [Batch].</param>
	Friend Shared Function GetDataTable(ByVal intBatchNumber As Int32) As clsDtBatch
		Dim dt As clsDtBatch

		Try
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                         ' Just 15 seconds
					cmd.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						' An unmatched BatchNumber gives an empty table here, whereas GetDataRow
						' returns Nothing.
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

	''' <summary>
	''' Returns a DataTable from the Batch table based on the value provided. Returns a DataTable of clsDrBatch values.
	''' </summary>
	''' <param name="strOrderBy">String containing a valid column name to sort by.</param>
	''' <param name="intBatchNumber">An Int32 containing a value for column [BatchNumber] in the table [Batch].</param>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intBatchNumber As Int32) As clsDtBatch
		Dim dt As clsDtBatch

		Try
			' strOrderBy is inserted verbatim after the fixed WHERE clause and must be a valid
			' ORDER BY expression.
			Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] WHERE [BatchNumber] = @BatchNumber ORDER BY " & strOrderBy
			Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                         ' Just 15 seconds
					cmd.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtBatch
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try

		Return dt

	End Function

#End Region

End Class
