Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbJournal

#Region " GetRecord "

#Region " GetRecordLike "

	''' <summary>
	''' Returns a dataset containing the records for a given set of search conditions
	''' where string fields are searched on their leading values
	''' </summary>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsJournal

		Try
			'------------------------------------------------------------------------------------
			' Build the select sql
			'------------------------------------------------------------------------------------
			Dim astrSql As New List(Of String)
			' The selected columns match mastrJournalSortColumns. A column added here can only be
			' sorted on once it is added there too.
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"

			' Build the where clauses based on the supplied parameters
			For Each sp As SqlParameter In aspParams

				' Validate the parameter names
				If Not sp.ParameterName.StartsWith("@") Then
					' The parameter name doubles as the column name, so "@StoreID" gives
					' "[StoreID] = @StoreID". Trim removes '@' from both ends. This check throws
					' inside the Try, so callers receive it wrapped in the outer
					' ApplicationException.
					Throw New ApplicationException("Parameter name missing leading '@'." & _
					 " Parameter: " & sp.ParameterName)
				End If

				' If the value is a string then we use LIKE
				If TypeOf (sp.Value) Is String Then
					' The string value is the pattern as it stands and no wildcard is added. A
					' leading-value search needs the caller to pass something like "ABC%", and any
					' % or _ inside the value acts as a wildcard.
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] LIKE " & _
					 sp.ParameterName)
				Else
					' Non-string values, including DBNull, are compared with =. Under SQL Server's
					' default ANSI_NULLS setting, a NULL comparison matches no rows.
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] = " & _
					 sp.ParameterName)
				End If

			Next

			' Append any where clauses onto the sql
			If astrSql.Count > 0 Then
				strSql &= " WHERE " & Join(astrSql.ToArray, " AND ")
			End If

			'------------------------------------------------------------------------------------
			' Make the call
			'------------------------------------------------------------------------------------
			Using scmCommand As New SqlCommand(strSql, scConnection)
				' The timeout is in seconds. A longer query fails with a SqlException, which
				' reaches the caller wrapped.
				scmCommand.CommandTimeout = 15
				' A SqlParameter can belong to only one command's collection. Passing an instance
				' already added to another command throws, so build fresh parameters for each
				' call.
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmCommand)

					Dim dsData As New clsDsJournal()
					' Fill opens the connection if it is closed and closes it again afterwards. No
					' transaction is given here, so if the connection has a pending local
					' transaction the command fails.
					sdaAdapter.Fill(dsData, "Journal")

					Return dsData

				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			' Rethrown unchanged so a thread abort is not buried inside an ApplicationException;
			' the runtime raises it again at the end of the catch anyway.
			Throw

		Catch ex As Exception

			' The original exception, including timeouts and the validation errors above, is kept
			' as the inner exception and its message is appended.
			Throw New ApplicationException( _
			 "clsDbJournal.GetRecord: Error retrieving data from table " & _
			 """Journal"": " & ex.Message, _
			 ex)

		End Try

	End Function

#End Region

#End Region

#Region " GetDataRow "
	''' <summary>
	''' There is no filter, so this reads the whole Journal table just to return its first row, or
	''' Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
	   ByVal stTransaction As SqlTransaction) As clsDbJournal.clsDrJournal

		Dim drJournal As clsDbJournal.clsDrJournal = Nothing

		Try

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					' The cast relies on clsDtJournal creating clsDrJournal rows. Any failure here
					' comes back wrapped.
					Using dtJournal As New clsDtJournal()
						sdaAdapter.Fill(dtJournal)

						' There should only be a single DataRow
						If dtJournal.Rows.Count > 0 Then
							' Only the first row is returned and any further matches are dropped.
							' With no ORDER BY, which row comes first is not defined when several
							' rows match.
							drJournal = _
							 DirectCast(dtJournal.Rows(0), clsDbJournal.clsDrJournal)
						End If

					End Using
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

		' Nothing is returned when no row matched, so callers must check the result before using
		' it.
		Return drJournal

	End Function

	''' <summary>
	''' Returns a matching row if it exists, else null.
	''' </summary>
	Friend Shared Function GetDataRow( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDbJournal.clsDrJournal

		Dim drJournal As clsDbJournal.clsDrJournal = Nothing

		Try

			' Build the where clauses based on the supplied parameters
			Dim astrSql As New List(Of String)
			For Each sp As SqlParameter In aspParams

				' Validate the parameter names
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'." & _
					 " Parameter: " & sp.ParameterName)
				End If

				' Unlike GetDataRowLike, every value is compared with =, so string values must
				' match exactly and are not treated as patterns.
				astrSql.Add( _
				 "[" & sp.ParameterName.Trim("@"c) & "] = " & _
				 sp.ParameterName)

			Next

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"
			If astrSql.Count > 0 Then
				strSql &= " WHERE " & Join(astrSql.ToArray, " AND ")
			End If

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Using dtJournal As New clsDtJournal()
						sdaAdapter.Fill(dtJournal)

						' There should only be a single DataRow
						If dtJournal.Rows.Count > 0 Then
							drJournal = _
							 DirectCast(dtJournal.Rows(0), clsDbJournal.clsDrJournal)
						End If

					End Using
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

		Return drJournal

	End Function

	''' <summary>
	''' Returns a matching row if it exists, else null.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDbJournal.clsDrJournal

		Dim drJournal As clsDbJournal.clsDrJournal = Nothing

		Try

			' Build the where clauses based on the supplied parameters
			Dim astrSql As New List(Of String)
			For Each sp As SqlParameter In aspParams

				' Validate the parameter names
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'." & _
					 " Parameter: " & sp.ParameterName)
				End If

				' If the value is a string then we use LIKE
				If TypeOf (sp.Value) Is String Then
					' The string is used as the pattern exactly as given, with no % added.
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] LIKE " & _
					 sp.ParameterName)
				Else
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] = " & _
					 sp.ParameterName)
				End If

			Next

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"
			If astrSql.Count > 0 Then
				strSql &= " WHERE " & Join(astrSql.ToArray, " AND ")
			End If

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Using dtJournal As New clsDtJournal()
						sdaAdapter.Fill(dtJournal)

						' There should only be a single DataRow
						If dtJournal.Rows.Count > 0 Then
							drJournal = _
							 DirectCast(dtJournal.Rows(0), clsDbJournal.clsDrJournal)
						End If

					End Using
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

		Return drJournal

	End Function


	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, ByVal intID As Int32) _
	  As clsDbJournal.clsDrJournal

		Dim drJournal As clsDbJournal.clsDrJournal = Nothing

		Try

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]" & _
			 " WHERE [ID] = @ID"

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				' AddWithValue infers an int parameter from the Int32 argument.
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Using dtJournal As New clsDtJournal()
						sdaAdapter.Fill(dtJournal)

						' There should only be a single DataRow
						If dtJournal.Rows.Count > 0 Then
							drJournal = _
							 DirectCast(dtJournal.Rows(0), clsDbJournal.clsDrJournal)
						End If

					End Using
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

		Return drJournal

	End Function

#End Region

#Region " GetDataTable "
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	   ByVal stTransaction As SqlTransaction) As clsDbJournal.clsDtJournal

		Try

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Dim dtJournal As New clsDtJournal()
					sdaAdapter.Fill(dtJournal)
					' The table is not disposed here because ownership passes to the caller.
					' Returning from inside Using still disposes the adapter and the command.
					Return dtJournal
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' The sort text goes through ValidateJournalOrderBy before it reaches the SQL. An invalid or
	''' empty sort throws inside the Try and arrives wrapped.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection, _
	   ByVal stTransaction As SqlTransaction) As clsDbJournal.clsDtJournal

		Try

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]" & _
			 " ORDER BY " & ValidateJournalOrderBy(strOrderBy)

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Dim dtJournal As New clsDtJournal()
					sdaAdapter.Fill(dtJournal)
					Return dtJournal
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns datatable of records for given param conditions
	''' </summary>
	''' <param name="aspParams">An array of SQLParameters ideally created with the
	''' clsSqlParameterHelper.GetParameter function e.g.<br />
	'''  clsSqlParameterHelper.GetParameter("@MyParam", "MyValue")</param>
	Friend Shared Function GetDataTable( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDbJournal.clsDtJournal

		Try

			' Build the where clauses based on the supplied parameters
			Dim astrSql As New List(Of String)
			For Each sp As SqlParameter In aspParams

				' Validate the parameter names
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'." & _
					 " Parameter: " & sp.ParameterName)
				End If

				' Every value is matched exactly, strings included; GetDataTableLike is the
				' pattern-matching variant.
				astrSql.Add( _
				 "[" & sp.ParameterName.Trim("@"c) & "] = " & _
				 sp.ParameterName)

			Next

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"
			If astrSql.Count > 0 Then
				strSql &= " WHERE " & Join(astrSql.ToArray, " AND ")
			End If

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Dim dt As New clsDtJournal()
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns datatable of records for given param
	''' </summary>
	''' <param name="aspParams">An array of SQLParameters ideally created with the
	''' clsSqlParameterHelper.GetParameter function e.g.<br />
	'''  clsSqlParameterHelper.GetParameter("@MyParam", "MyValue")</param>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDbJournal.clsDtJournal

		Try

			' Build the where clauses based on the supplied parameters
			Dim astrSql As New List(Of String)
			For Each sp As SqlParameter In aspParams

				' Validate the parameter names
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'." & _
					 " Parameter: " & sp.ParameterName)
				End If

				astrSql.Add( _
				 "[" & sp.ParameterName.Trim("@"c) & "] = " & _
				 sp.ParameterName)

			Next

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"
			If astrSql.Count > 0 Then
				strSql &= " WHERE " & Join(astrSql.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause, so it is appended last.
			strSql &= " ORDER BY " & ValidateJournalOrderBy(strOrderBy)

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Dim dt As New clsDtJournal()
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns datatable of records for given param conditions
	''' </summary>
	''' <param name="aspParams">An array of SQLParameters ideally created with the
	''' clsSqlParameterHelper.GetParameter function e.g.<br />
	'''  clsSqlParameterHelper.GetParameter("@MyParam", "MyValue")</param>
	Friend Shared Function GetDataTableLike( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDbJournal.clsDtJournal

		Try

			' Build the where clauses based on the supplied parameters
			Dim astrSql As New List(Of String)
			For Each sp As SqlParameter In aspParams

				' Validate the parameter names
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'." & _
					 " Parameter: " & sp.ParameterName)
				End If

				' If the value is a string then we use LIKE
				If TypeOf (sp.Value) Is String Then
					' The string is used as the pattern exactly as given, with no % added.
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] LIKE " & _
					 sp.ParameterName)
				Else
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] = " & _
					 sp.ParameterName)
				End If

			Next

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"
			If astrSql.Count > 0 Then
				strSql &= " WHERE " & Join(astrSql.ToArray, " AND ")
			End If

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Dim dt As New clsDtJournal()
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns datatable of records for given param conditions
	''' </summary>
	''' <param name="aspParams">An array of SQLParameters ideally created with the
	''' clsSqlParameterHelper.GetParameter function e.g.<br />
	'''  clsSqlParameterHelper.GetParameter("@MyParam", "MyValue")</param>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDbJournal.clsDtJournal

		Try

			' Build the where clauses based on the supplied parameters
			Dim astrSql As New List(Of String)
			For Each sp As SqlParameter In aspParams

				' Validate the parameter names
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'." & _
					 " Parameter: " & sp.ParameterName)
				End If

				' If the value is a string then we use LIKE
				If TypeOf (sp.Value) Is String Then
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] LIKE " & _
					 sp.ParameterName)
				Else
					astrSql.Add( _
					 "[" & sp.ParameterName.Trim("@"c) & "] = " & _
					 sp.ParameterName)
				End If

			Next

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]"
			If astrSql.Count > 0 Then
				strSql &= " WHERE " & Join(astrSql.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & ValidateJournalOrderBy(strOrderBy)

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Dim dt As New clsDtJournal()
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' A table is returned rather than a row, so zero rows means the ID was not found.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, ByVal intID As Int32) _
	  As clsDbJournal.clsDtJournal

		Try

			' Build the SQL
			Dim strSql As String = _
			 "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID]," & _
			 " [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp]," & _
			 " [Compressed], [ReceiptCompressed] FROM [Journal]" & _
			 " WHERE [ID] = @ID"

			' Set up the command
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					Dim dtJournal As New clsDtJournal()
					sdaAdapter.Fill(dtJournal)
					Return dtJournal
				End Using
			End Using

		Catch _
		 ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving" & _
			 " data from table ""Journal"": " & ex.Message, ex)

		End Try

	End Function

	' Columns of the Journal table that may be used for sorting
	Private Shared ReadOnly mastrJournalSortColumns() As String = { _
	 "ID", "StoreID", "Time", "TransactionType", "ReferenceID", "CashierID", _
	 "CustomerID", "OrderHistoryID", "BatchNumber", "ReceiptText", "DBTimeStamp", _
	 "Compressed", "ReceiptCompressed"}

	''' <summary>
	''' Checks that a sort clause only names Journal columns, each optionally
	''' followed by ASC or DESC, and returns it unchanged.
	''' </summary>
	Private Shared Function ValidateJournalOrderBy(ByVal strOrderBy As String) As String

		' A null or empty sort becomes one empty part with no words and is rejected, so the Sort
		' variants always need at least one column. Example: "Time DESC, [ID]" passes as two
		' parts, but "Time DESC," fails on its empty trailing part.
		For Each strPart As String In If(strOrderBy, "").Split(","c)

			Dim astrWords() As String = strPart.Trim().Split( _
			 New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			' Each part holds a column name and at most one direction word, so "Time DESC NULLS"
			' (three words) is rejected.
			Dim blnValid As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2

			If blnValid Then
				Dim strColumn As String = astrWords(0)
				' Brackets are stripped only when they wrap at least one character, so "[]" stays
				' as it is and matches no column.
				If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") AndAlso strColumn.Length > 2 Then
					strColumn = strColumn.Substring(1, strColumn.Length - 2)
				End If
				' Column names are compared without regard to case, so "time" and "[TIME]" both
				' pass and go into the SQL exactly as typed.
				blnValid = Array.Exists(mastrJournalSortColumns, _
				 Function(s As String) String.Equals(s, strColumn, StringComparison.OrdinalIgnoreCase))

				If blnValid AndAlso astrWords.Length = 2 Then
					blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse _
					 String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
				End If
			End If

			If Not blnValid Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If

		Next

		' The caller's own text is returned rather than a rebuilt clause, so the string checked
		' above is exactly the string appended to the SQL. Every comma-separated part must pass or
		' the whole sort is rejected.
		Return strOrderBy

	End Function

#End Region

End Class
