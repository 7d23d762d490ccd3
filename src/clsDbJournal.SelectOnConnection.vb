' Reads rows of the Journal table over a caller-supplied SqlConnection and returns them either as
' a clsDtJournal table or inside a clsDsJournal set, filled under the table name "Journal". Every
' method selects the same thirteen columns and differs only in its filter and sort. The filter is
' either none, a single ID, or a list of SqlParameters turned into a WHERE clause, and the sort is
' optional ORDER BY text. In the parameter-list methods each parameter name, minus its '@',
' becomes a column name, and the Like variants use LIKE for String values and = for everything
' else. Failures are wrapped in an ApplicationException that keeps the inner exception, except
' ThreadAbortException, which passes through unchanged.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbJournal

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtJournal

		Try
			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
			For Each spParam In aspParams
				' The name serves both as the SQL placeholder and, once trimmed, as the column
				' name, so it needs the '@'. This throw happens inside the Try, so the generic
				' Catch below wraps it in a second ApplicationException.
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name " & _
						"missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				' A Nothing or DBNull value is not a String, so it takes the = branch. LIKE uses
				' only the wildcards the caller puts in the value itself.
				If TypeOf spParam.Value Is String Then
					' Trim strips '@' from both ends of the name, so "@CashierID" yields the
					' column [CashierID].
					lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters no WHERE is added and every row of Journal is returned.
			If lstWhere.Count > 0 Then
				' Conditions are joined with AND, so a row must satisfy every parameter.
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & strOrderBy

			Using cmdSql As New SqlCommand(strSql, scConnection)

				' Gives the query 15 seconds before the command times out.
				cmdSql.CommandTimeout = 15

				' The caller's own SqlParameter objects are attached here. A parameter object that
				' already belongs to another command's collection is rejected, so each call needs
				' its own parameter instances.
				cmdSql.Parameters.AddRange(aspParams)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dtReturn As New clsDtJournal()
					' Fill opens the connection if it is closed and closes it again afterwards; an
					' already open connection is left open. No matching rows gives an empty table
					' rather than Nothing.
					adtSql.Fill(dtReturn)
					Return (dtReturn)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrown as is so that a thread abort is not disguised as a data error.
			Throw

		Catch ex As Exception
			' Prefixes the method context and keeps the original exception as InnerException for
			' diagnosis.
			Throw New ApplicationException("clsDbJournal.GetDataTable: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Returns the rows whose [ID] equals intID as a clsDtJournal, or an empty table when there is
	''' no match.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) As clsDtJournal

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] WHERE [ID] = @ID"

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
				' int.
				cmdSql.Parameters.AddWithValue("@ID", intID)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dtRet As New clsDtJournal()
					adtSql.Fill(dtRet)
					Return (dtRet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataTable: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Same ID lookup as GetDataTable, but with strOrderBy appended after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) As clsDtJournal

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddWithValue("@ID", intID)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dtRet As New clsDtJournal()
					adtSql.Fill(dtRet)
					Return (dtRet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataTable: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Loads the whole Journal table, unfiltered and in server order, into a new clsDsJournal.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsJournal

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsJournal As New clsDsJournal()
					' Rows go into the set's table named "Journal"; Fill creates that table if the
					' set does not already have one.
					adtSql.Fill(dsJournal, "Journal")
					Return (dsJournal)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Loads the whole table like GetDataSet, ordered by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsJournal

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] ORDER BY " & strOrderBy

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsJournal As New clsDsJournal()
					adtSql.Fill(dsJournal, "Journal")
					Return (dsJournal)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Filters on every supplied parameter with exact equality, even for String values. The Like
	''' variants are the ones that switch to LIKE.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsJournal

		Try
			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
			For Each spParam In aspParams
				' The same '@' rule applies as in the other parameter-list methods, and the throw
				' is wrapped by the Catch below.
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name " & _
						"missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				' Always =, so a String such as "%void%" is compared literally rather than as a
				' pattern.
				lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' An empty parameter list leaves the query unfiltered.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddRange(aspParams)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Equality filter like GetDataSet with parameters, with ORDER BY added after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsJournal

		Try
			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name " & _
						"missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' ORDER BY must come after WHERE, so it is appended only once the filter has been
			' built.
			strSql &= " ORDER BY " & strOrderBy

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddRange(aspParams)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Like GetDataSet with parameters, except that String values are matched with LIKE. Non-string
	''' values still use =.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsJournal

		Try
			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name " & _
						"missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				' The value's runtime type, not its declared SqlDbType, decides between LIKE and
				' =.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddRange(aspParams)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Combines the LIKE-for-strings filter of GetDataSetLike with the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsJournal

		Try
			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name " & _
						"missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				' Strings become LIKE conditions, and every other value type is compared with =.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & strOrderBy

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddRange(aspParams)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Returns the rows whose [ID] equals intID inside a clsDsJournal; the set's "Journal" table is
	''' empty when no row matches.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) As clsDsJournal

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] WHERE [ID] = @ID"

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddWithValue("@ID", intID)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Same ID lookup as the ID overload of GetDataSet, with strOrderBy appended after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) As clsDsJournal

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddWithValue("@ID", intID)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetDataSet: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Runs the same ID query as the ID overload of GetDataSet; only the prefix of the error
	''' message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) As clsDsJournal

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] WHERE [ID] = @ID"

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddWithValue("@ID", intID)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetRecord: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Runs the same equality filter as the parameter-list GetDataSet, reporting failures under the
	''' GetRecord prefix. Nothing here limits the result to one row.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsJournal

		Try
			Dim lstWhere As New Generic.List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name " & _
						"missing leading '@'. Parameter: " & spParam.ParameterName _
					)
				End If
				' Each parameter adds one equality condition on the column named by its trimmed
				' name.
				lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSql As New SqlCommand(strSql, scConnection)

				cmdSql.CommandTimeout = 15

				cmdSql.Parameters.AddRange(aspParams)

				Using adtSql As New SqlDataAdapter(cmdSql)

					Dim dsSet As New clsDsJournal()
					adtSql.Fill(dsSet, "Journal")
					Return (dsSet)

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbJournal.GetRecord: " & _
			 "Error retrieving data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

End Class
