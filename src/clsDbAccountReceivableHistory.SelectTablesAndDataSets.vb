' Loads rows from the AccountReceivableHistory table into strongly typed DataTable or DataSet
' objects, optionally filtered and sorted. Filter overloads take SqlParameter objects whose names,
' without the leading @, double as column names. Each parameter becomes an equality test, or a
' LIKE test in the Like variants when its value is a String, and the tests are joined with AND.
' Sort overloads pass the caller's ORDER BY text through ValidateOrderBy before appending it,
' because that text is concatenated into the SQL rather than parameterized. Each query method
' opens its own connection from the RMS connection string with a 15-second command timeout, and
' wraps failures in an ApplicationException while rethrowing ThreadAbortException unchanged.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbAccountReceivableHistory

	#Region "'DataTable' Functions"

		Friend Shared Function GetDataTableSort( _
				ByVal strOrderBy As String, _
				ByVal ParamArray aspParams() As SqlParameter _
				) As clsDtAccountReceivableHistory
			Try
				Dim aslFilters As New List(Of String)
				Dim sp As SqlParameter
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
				For Each sp In aspParams
					' The parameter name serves as both the SQL placeholder and the column name,
					' so it must start with @. This throw is inside the Try, so callers receive it
					' wrapped by the generic catch below.
					If Not sp.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
					End If

					' Trim removes @ from both ends, so "@StoreID" yields "[StoreID] = @StoreID".
					' The column name is not checked against the selected column list, so an
					' unknown name fails only when the server runs the query.
					aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				Next
				' An empty ParamArray adds no WHERE clause, so every row matches.
				If aslFilters.Count > 0 Then
					strSql &= " WHERE " & Join(aslFilters.ToArray, " AND ")
				End If
				' Validation runs before the connection opens, so a rejected sort string costs no
				' database round trip.
				ValidateOrderBy(strOrderBy)
				strSql &= " ORDER BY " & strOrderBy
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						' The caller's own parameter objects are attached, so each placeholder
						' written into the WHERE clause has a matching value on the command.
						cmd.Parameters.AddRange(aspParams)
						Using da As New SqlDataAdapter(cmd)
							Dim dt As New clsDtAccountReceivableHistory
							' The connection is already open, so Fill uses it as is. A query with
							' no matching rows returns an empty table, not Nothing.
							da.Fill(dt)
							' Assigning to the function name sets the return value, which is
							' returned after the Using blocks dispose the adapter, command and
							' connection.
							GetDataTableSort = dt
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				' Rethrown as is so thread aborts are not disguised as data-access errors by the
				' catch below.
				Throw
			Catch ex As Exception
				' Wraps every other failure, including the @ check and sort validation, with the
				' original as InnerException. The message names GetDataTable whichever overload
				' failed.
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function


		Friend Shared Function GetDataTableLike( _
				ByVal ParamArray aspParams() As SqlParameter _
				) As clsDtAccountReceivableHistory
			Try
				Dim aslFilters As New List(Of String)
				Dim sp As SqlParameter
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
				For Each sp In aspParams
					If Not sp.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
					End If

					' The choice depends on the runtime type of Value, not on the parameter's
					' SqlDbType. Nothing or DBNull is not a String, so such values get the
					' equality form. The caller must put % or _ into a string value for LIKE to
					' match anything beyond the literal text.
					If TypeOf sp.Value Is String Then
						aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
					Else
						aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
					End If
				Next
				If aslFilters.Count > 0 Then
					strSql &= " WHERE " & Join(aslFilters.ToArray, " AND ")
				End If
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						cmd.Parameters.AddRange(aspParams)
						Using da As New SqlDataAdapter(cmd)
							Dim dt As New clsDtAccountReceivableHistory
							da.Fill(dt)
							GetDataTableLike = dt
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function

		''' <summary>
		''' Combines the LIKE rule for String values with a validated ORDER BY appended after the
		''' WHERE clause.
		''' </summary>
		Friend Shared Function GetDataTableLikeSort( _
				ByVal strOrderBy As String, _
				ByVal ParamArray aspParams() As SqlParameter _
				) As clsDtAccountReceivableHistory
			Try
				Dim aslFilters As New List(Of String)
				Dim sp As SqlParameter
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
				For Each sp In aspParams
					If Not sp.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
					End If

					If TypeOf sp.Value Is String Then
						aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
					Else
						aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
					End If
				Next
				If aslFilters.Count > 0 Then
					strSql &= " WHERE " & Join(aslFilters.ToArray, " AND ")
				End If
				' The sort text is checked only after the filters are built but still before any
				' connection is opened.
				ValidateOrderBy(strOrderBy)
				strSql &= " ORDER BY " & strOrderBy
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						cmd.Parameters.AddRange(aspParams)
						Using da As New SqlDataAdapter(cmd)
							Dim dt As New clsDtAccountReceivableHistory
							da.Fill(dt)
							GetDataTableLikeSort = dt
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function


		'Retrieve a strongly-typed DataTable containing all records that meet the specified filter criteria.
		Friend Shared Function GetDataTable( _
				ByVal intID As Int32 _
				) As clsDtAccountReceivableHistory
			' Fixed query on a single ID, so no filter building or @ check is needed. The result
			' holds the rows whose ID equals intID and is empty if none do.
			Try
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID"
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						' AddWithValue infers the SQL type from the Int32 argument.
						cmd.Parameters.AddWithValue("@ID", intID)
						Using da As New SqlDataAdapter(cmd)
							Dim dt As New clsDtAccountReceivableHistory
							da.Fill(dt)
							GetDataTable = dt
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function

		''' <summary>
		''' A call passing a String and an Integer binds here. A call passing a String and
		''' SqlParameter objects binds to the ParamArray overload above.
		''' </summary>
		Friend Shared Function GetDataTableSort( _
				ByVal strOrderBy As String, _
				ByVal intID As Int32 _
				) As clsDtAccountReceivableHistory
			Try
				' Validated before the SQL string is built, because the sort text is concatenated
				' directly into it.
				ValidateOrderBy(strOrderBy)
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID ORDER BY " & strOrderBy
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						cmd.Parameters.AddWithValue("@ID", intID)
						Using da As New SqlDataAdapter(cmd)
							Dim dt As New clsDtAccountReceivableHistory
							da.Fill(dt)
							GetDataTableSort = dt
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function

	#End Region

	#Region "'DataSet' Functions"

		'Retrieve a strongly-typed DataSet containing all records.
		Friend Shared Function GetDataSet() As clsDsAccountReceivableHistory
			Try
				' No WHERE or ORDER BY clause, so every row is loaded in server order.
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						Using da As New SqlDataAdapter(cmd)
							Dim ds As New clsDsAccountReceivableHistory
							' Rows go into the DataSet table named "AccountReceivableHistory".
							' That name must match the typed DataSet's table, or Fill would create
							' a separate untyped table instead.
							da.Fill(ds, "AccountReceivableHistory")
							GetDataSet = ds
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				' The message names GetDataSet for all DataSet overloads, with the original error
				' kept as InnerException.
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function

		'Retrieve a strongly-typed DataSet containing all records in the specified order.
		Friend Shared Function GetDataSetSort( _
				ByVal strOrderBy As String _
				) As clsDsAccountReceivableHistory
			Try
				' The sort text is checked first, because it is appended unparameterized into the
				' query string.
				ValidateOrderBy(strOrderBy)
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] ORDER BY " & strOrderBy
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						Using da As New SqlDataAdapter(cmd)
							Dim ds As New clsDsAccountReceivableHistory
							da.Fill(ds, "AccountReceivableHistory")
							GetDataSetSort = ds
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function


		'Retrieve a strongly-typed DataSet containing all records that meet the specified filter criteria.
		Friend Shared Function GetDataSet( _
				ByVal ParamArray aspParams() As SqlParameter _
				) As clsDsAccountReceivableHistory
			' Equality-only filtering like the DataTable version, but the results are loaded into
			' the typed DataSet. No parameters means every row.
			Try
				Dim aslFilters As New List(Of String)
				Dim sp As SqlParameter
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
				For Each sp In aspParams
					If Not sp.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
					End If

					' "@BatchNumber" becomes "[BatchNumber] = @BatchNumber", and multiple
					' conditions are joined with AND.
					aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				Next
				If aslFilters.Count > 0 Then
					strSql &= " WHERE " & Join(aslFilters.ToArray, " AND ")
				End If
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						cmd.Parameters.AddRange(aspParams)
						Using da As New SqlDataAdapter(cmd)
							Dim ds As New clsDsAccountReceivableHistory
							da.Fill(ds, "AccountReceivableHistory")
							GetDataSet = ds
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function

		'Retrieve a strongly-typed DataSet containing all records that meet the specified filter criteria, in the specified order.
		Friend Shared Function GetDataSetSort( _
				ByVal strOrderBy As String, _
				ByVal ParamArray aspParams() As SqlParameter _
				) As clsDsAccountReceivableHistory
			' Equality filters followed by a validated ORDER BY, with the results loaded into the
			' typed DataSet.
			Try
				Dim aslFilters As New List(Of String)
				Dim sp As SqlParameter
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
				For Each sp In aspParams
					If Not sp.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
					End If

					aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				Next
				If aslFilters.Count > 0 Then
					strSql &= " WHERE " & Join(aslFilters.ToArray, " AND ")
				End If
				' ORDER BY must come after WHERE, which is why it is appended only once the filter
				' clause is in place.
				ValidateOrderBy(strOrderBy)
				strSql &= " ORDER BY " & strOrderBy
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						cmd.Parameters.AddRange(aspParams)
						Using da As New SqlDataAdapter(cmd)
							Dim ds As New clsDsAccountReceivableHistory
							da.Fill(ds, "AccountReceivableHistory")
							GetDataSetSort = ds
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function

		'Retrieve a strongly-typed DataSet containing all records that meet the specified filter criteria,
		'using the "LIKE" comparison instead of the equality comparison for string fields.
		Friend Shared Function GetDataSetLike( _
				ByVal ParamArray aspParams() As SqlParameter _
				) As clsDsAccountReceivableHistory
			' String-valued parameters use LIKE and all others use equality, with no ORDER BY,
			' loaded into the typed DataSet.
			Try
				Dim aslFilters As New List(Of String)
				Dim sp As SqlParameter
				Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
				For Each sp In aspParams
					If Not sp.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
					End If

					' A String value with no wildcard behaves like an exact comparison, so callers
					' add % or _ themselves, for example "%late%".
					If TypeOf sp.Value Is String Then
						aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
					Else
						aslFilters.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
					End If
				Next
				If aslFilters.Count > 0 Then
					strSql &= " WHERE " & Join(aslFilters.ToArray, " AND ")
				End If
				Using scn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					scn.Open()
					Using cmd As New SqlCommand(strSql, scn)
						cmd.CommandTimeout = 15
						cmd.Parameters.AddRange(aspParams)
						Using da As New SqlDataAdapter(cmd)
							Dim ds As New clsDsAccountReceivableHistory
							da.Fill(ds, "AccountReceivableHistory")
							GetDataSetLike = ds
						End Using
					End Using
					scn.Close()
				End Using
			Catch exThread As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
			End Try
		End Function


	#End Region

		'Allow only column names, optionally bracketed, each with an optional ASC/DESC, separated by commas.
		Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
			' Accepts one or more terms separated by commas. Each term is a bracketed name with no
			' closing bracket inside, or a run of word characters, optionally followed by ASC or
			' DESC in any letter case. "[Date] DESC, ID" passes. "ID; DROP" fails because ; is
			' outside every allowed form. "LEN(Comment)" fails because parentheses are not
			' allowed. An empty or blank string also fails, since at least one term is required.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				' Callers invoke this inside their Try blocks, so this exception reaches them
				' wrapped in their own ApplicationException.
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		End Sub

End Class
