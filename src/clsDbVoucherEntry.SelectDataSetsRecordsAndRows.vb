Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVoucherEntry

#Region " Methods "

#Region " GetDataSet "

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="strOrderBy">Comma-separated list of columns to sort by.  [Required]</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Generated</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & " ORDER BY " & strOrderBy _
			 & ""

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				' Fifteen seconds, half the SqlCommand default of 30. A slower query raises a
				' timeout SqlException, which the general Catch wraps in an
				' ApplicationException.
				scCommand.CommandTimeout = 15

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					' Fill opens the connection if it is closed and closes it again
					' afterwards. An already open connection is left open, and that is the one
					' the caller must close. Rows go into the typed table named
					' "VoucherEntry"; if clsDsVoucherEntry had no table of that name, Fill
					' would add a new untyped one instead.
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					' The Using blocks dispose the adapter and command on return. The filled
					' DataSet is still returned, with an empty VoucherEntry table when nothing
					' matches.
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="aspParams">An array of SqlParameter objects to use to select the data.</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Generated</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim lstWheres As New List(Of String)

			' Generate the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Next, add the parameters, their types and add code to handle them.
			For Each spParam As SqlParameter In aspParams

				' Check to ensure the parameter name has a leading "@".
				If Not spParam.ParameterName.StartsWith("@") Then
					' The parameter name minus its "@" is also used as the column name, so
					' "@StoreID" yields "[StoreID] = @StoreID" and every name must match a
					' VoucherEntry column. A name without "@" is refused here, and because
					' this throw sits inside the Try, the caller receives it wrapped by the
					' general Catch below, behind the "Error retrieving data" prefix.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Next, create a parameter handler for each parameter, based on data type.
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			' With no parameters the WHERE is left off and every VoucherEntry row is read.
			' With several, all must match: "@StoreID" and "@VoucherID" give "WHERE [StoreID]
			' = @StoreID AND [VoucherID] = @VoucherID".
			If lstWheres.Count > 0 Then
				strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add the SqlParameters to the SqlCommand.
				scCommand.Parameters.AddRange(aspParams)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="strOrderBy">Comma-separated list of columns to sort by.  [Required]</param>
	''' <param name="aspParams">An array of SqlParameter objects to use to select the data.</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Generated</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim lstWheres As New List(Of String)

			' Generate the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Next, add the parameters, their types and add code to handle them.
			For Each spParam As SqlParameter In aspParams

				' Check to ensure the parameter name has a leading "@".
				If Not spParam.ParameterName.StartsWith("@") Then
					' As in GetDataSet, the trimmed name becomes the column name, and a name
					' without "@" is refused and reaches the caller wrapped by the general
					' Catch.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Next, create a parameter handler for each parameter, based on data type.
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			If lstWheres.Count > 0 Then
				strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' ORDER BY has to follow any WHERE. strOrderBy is placed into the SQL text as
			' given, so it must be a valid column list such as "[Date], [ID]". An empty string
			' leaves a bare ORDER BY, and the query fails with a wrapped error.
			strSql &= " ORDER BY " & strOrderBy

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add the SqlParameters to the SqlCommand.
				scCommand.Parameters.AddRange(aspParams)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="aspParams">An array of SqlParameter objects to use to select the data.</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Modification to auto-generated.  LIKE used on strings, = on others.</remarks>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim lstWheres As New List(Of String)

			' Generate the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Next, add the parameters, their types and add code to handle them.
			For Each spParam As SqlParameter In aspParams

				' Check to ensure the parameter name has a leading "@".
				If Not spParam.ParameterName.StartsWith("@") Then
					' The trimmed name is used as the column for both the LIKE and the "="
					' form, so the rule on leading "@" applies to every parameter.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Check for a string value.  Use "like" instead.
				If TypeOf spParam.Value Is String Then
					' LIKE treats %, _ and [ ] in the value as wildcards, so "A%" matches
					' every value starting with A. Only a String Value takes this path. A
					' DBNull or Nothing Value falls to "=" below, and "= NULL" matches no rows
					' under the default ANSI_NULLS setting.
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					' Otherwise, we use an "=".
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If
			Next spParam

			' No parameters means no filter, so the whole table is returned even though string
			' values would otherwise use LIKE.
			If lstWheres.Count > 0 Then
				strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add the SqlParameters to the SqlCommand.
				scCommand.Parameters.AddRange(aspParams)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="strOrderBy">Comma-separated list of columns to sort by.  [Required]</param>
	''' <param name="aspParams">An array of SqlParameter objects to use to select the data.</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Modification to auto-generated.  LIKE used on strings, = on others.</remarks>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim lstWheres As New List(Of String)

			' Generate the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Next, add the parameters, their types and add code to handle them.
			For Each spParam As SqlParameter In aspParams

				' Check to ensure the parameter name has a leading "@".
				If Not spParam.ParameterName.StartsWith("@") Then
					' Same rule as GetDataSetLike: each name minus "@" must be a VoucherEntry
					' column.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Check for a string value.  Use "like" instead.
				If TypeOf spParam.Value Is String Then
					' Wildcards in a String value widen the match. Non-string values,
					' including DBNull, take the "=" branch.
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					' Otherwise, we use an "=".
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If
			Next spParam

			' No parameters means no WHERE, and only the ORDER BY below shapes the result.
			If lstWheres.Count > 0 Then
				strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' Sorting is applied after the LIKE and equality filters, and strOrderBy follows
			' the same rule as in GetDataSetSort.
			strSql &= " ORDER BY " & strOrderBy

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add the SqlParameters to the SqlCommand.
				scCommand.Parameters.AddRange(aspParams)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="intID">ID  [Required]</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Generated</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & " WHERE [ID] = @ID"

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add the parameters.
				scCommand.Parameters.AddWithValue("@ID", intID)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					' The "@ID" value is sent as an Int. An ID with no row yields an empty
					' VoucherEntry table, never Nothing.
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="strOrderBy">Comma-separated list of columns to sort by.  [Required]</param>
	''' <param name="intID">ID  [Required]</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Generated</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & " WHERE [ID] = @ID" _
			 & " ORDER BY " & strOrderBy

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				' With the [ID] filter, strOrderBy orders only the rows matching that one ID.
				' It must still be a valid column list, or the query fails.
				scCommand.CommandTimeout = 15

				' Add the parameters.
				scCommand.Parameters.AddWithValue("@ID", intID)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Generated</remarks>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & " WHERE [ID] = @ID"

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add the parameters.
				scCommand.Parameters.AddWithValue("@ID", intID)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					' GetRecord returns a whole DataSet, the same as the GetDataSet ID
					' overload. An unmatched ID gives an empty table rather than Nothing, and
					' errors carry the "GetRecord" prefix.
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	'''  Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="aspParams">An array of SqlParameter objects to use to select the data.  [Required]</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Generated</remarks>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim lstWheres As New List(Of String)

			' Generate the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Next, add the parameters, their types and add code to handle them.
			For Each spParam As SqlParameter In aspParams

				' Check to ensure the parameter name has a leading "@".
				If Not spParam.ParameterName.StartsWith("@") Then
					' The trimmed parameter name must be a VoucherEntry column; this throw is
					' wrapped with the "GetRecord" prefix by the general Catch.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Next, create a parameter handler for each parameter, based on data type.
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			' Despite the method name, an empty parameter list leaves off the WHERE and
			' returns every row in the table.
			If lstWheres.Count > 0 Then
				strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' AddRange makes this command's collection the owner of the SqlParameter
				' objects. Passing the same objects to a second call raises an "already
				' contained by another SqlParameterCollection" error, which reaches the caller
				' wrapped by the general Catch.
				scCommand.Parameters.AddRange(aspParams)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

	''' <summary>
	''' Returns a populated DataSet for VoucherEntry.
	''' </summary>
	''' <param name="scConnection">The database SqlConnection to use.  [Required]</param>
	''' <param name="aspParams">An array of SqlParameter objects to use to select the data.</param>
	''' <returns>clsDsVoucherEntry</returns>
	''' <remarks>Modification to auto-generated.  LIKE used on strings, = on others.</remarks>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsVoucherEntry

		' Note: Caller is responsible for closing the Connection.

		Try

			' Build a list of SQL SELECT Command statements.
			Dim lstWheres As New List(Of String)

			' Generate the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Next, add the parameters, their types and add code to handle them.
			For Each spParam As SqlParameter In aspParams

				' Check to ensure the parameter name has a leading "@".
				If Not spParam.ParameterName.StartsWith("@") Then
					' The trimmed parameter name must be a VoucherEntry column; this throw is
					' also wrapped with the "GetRecord" prefix.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Check for a string value.  Use "like" instead.
				If TypeOf spParam.Value Is String Then
					' Wildcards apply here too, so a pattern can match many rows; the returned
					' DataSet holds them all, not a single record.
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					' Otherwise, we use an "=".
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If
			Next spParam

			' No parameters gives every row of the table.
			If lstWheres.Count > 0 Then
				strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add the SqlParameters to the SqlCommand.
				scCommand.Parameters.AddRange(aspParams)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					' Create the DataSet to fill and fill it.  VoucherEntry
					Dim dsVoucherEntry As New clsDsVoucherEntry
					sdaAdapter.Fill(dsVoucherEntry, "VoucherEntry")
					Return dsVoucherEntry

				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

	End Function

#End Region

#Region " GetDataRow "

	''' <summary>
	''' Get a VoucherEntry DataRow.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use.  [Required]</param>
	''' <param name="stTransaction">The SqlTransation to use.  [Required]</param>
	''' <returns>clsDbVoucherEntry.clsDrVoucherEntry or Nothing if no records match.</returns>
	Friend Shared Function GetDataRow( _
	ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
	) As clsDbVoucherEntry.clsDrVoucherEntry

		' Assume failure.
		Dim drData As clsDbVoucherEntry.clsDrVoucherEntry = Nothing

		' Unlike the DataSet readers, this runs inside stTransaction. When the connection has
		' a pending local transaction, the command must carry it or SqlClient refuses to
		' execute. Nothing is accepted only when no transaction is pending.
		Try

			' Build the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' The same 15-second limit applies here, and a timeout surfaces as a wrapped
				' ApplicationException, not as Nothing.
				scCommand.CommandTimeout = 15

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					' Create the DataTable to fetch.  VoucherEntry
					Using dtVoucherEntry As New clsDbVoucherEntry.clsDtVoucherEntry()
						' With no WHERE and no ORDER BY, this reads the whole table and keeps
						' only the first row the server returns.
						sdaAdapter.Fill(dtVoucherEntry)

						' Check to see if a record was returned.
						If dtVoucherEntry.Rows.Count > 0 Then
							' Yes.  Return the DataRow.
							drData = CType(dtVoucherEntry.Rows(0), clsDbVoucherEntry.clsDrVoucherEntry)

						End If

					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataRow: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

		' Nothing means no row was found. A read failure throws instead, so Nothing never
		' signals an error.
		Return drData
	End Function

	''' <summary>
	''' Get a VoucherEntry DataRow.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use.  [Required]</param>
	''' <param name="stTransaction">The SqlTransation to use.  [Required]</param>
	''' <param name="aspParams">An array of SqlParameter(s) to use.</param>
	''' <returns>clsDbVoucherEntry.clsDrVoucherEntry or Nothing if no records match.</returns>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
	 ) As clsDbVoucherEntry.clsDrVoucherEntry

		' Assume failure.
		Dim drData As clsDbVoucherEntry.clsDrVoucherEntry = Nothing

		' Equality is used for every parameter, including strings; only the first matching row
		' is returned.
		Try

			' Build a list of SQL SELECT Command statements.
			Dim lstWheres As New List(Of String)

			' Generate the SELECT command.
			Dim strSql As String = "" _
			 & "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID]" _
			 & " FROM [VoucherEntry]" _
			 & ""

			' Next, add the parameters, their types and add code to handle them.
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

				' Check to ensure the parameter name has a leading "@".
				If Not spParam.ParameterName.StartsWith("@") Then
					' The trimmed parameter name must be a VoucherEntry column. The conditions
					' here always use "=", never LIKE, so a String value must match exactly.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Next, create a parameter handler for each parameter, based on data type.
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			' With no parameters this behaves like the overload above and returns the first
			' row of the whole table.
			If lstWheres.Count > 0 Then
				strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' Create the SqlCommand and add the parameters
			' Note: The transaction will be associated with the connection.
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' A timeout here also surfaces as a wrapped ApplicationException rather than
				' Nothing.
				scCommand.CommandTimeout = 15

				' Apply any parameters.
				scCommand.Parameters.AddRange(aspParams)

				' Create a SqlDataAdapter to fill the DataSet.
				Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					' Create the DataTable to fetch.  VoucherEntry
					Using dtVoucherEntry As New clsDbVoucherEntry.clsDtVoucherEntry()
						' Only Rows(0) is kept. When several rows match, the rest are read and
						' dropped, and with no ORDER BY the row that comes first is whatever
						' the server returns first.
						sdaAdapter.Fill(dtVoucherEntry)

						' Check to see if a record was returned.
						If dtVoucherEntry.Rows.Count > 0 Then
							' Yes.  Return the DataRow.
							drData = CType(dtVoucherEntry.Rows(0), clsDbVoucherEntry.clsDrVoucherEntry)

						End If

					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException

			' This happens in an ASP.Net application when a Response.Redirect is used.
			Throw

		Catch exp As Exception

			' An error occurred retrieving data, throw an error.
			Throw New ApplicationException( _
			 "clsDbVoucherEntry.GetDataRow: Error retrieving data from table ""VoucherEntry"": " _
			 & exp.Message, exp _
			)

		End Try

		' As in the overload above, Nothing means no row matched; failures throw rather than
		' return Nothing.
		Return drData
	End Function

#End Region

#End Region

End Class
