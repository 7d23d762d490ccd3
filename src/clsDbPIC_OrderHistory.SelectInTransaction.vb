' Reads rows of the PIC_OrderHistory table through a caller-supplied connection and transaction,
' and returns them as a single typed row, a typed table or a typed data set. Each method builds
' one SELECT over the same nine columns. A WHERE clause is added either from the names of the
' passed SqlParameters or from the ID key, and an ORDER BY may follow once ValidateOrderBy has
' checked it. Because every command is enlisted in stTransaction, reads see that transaction's own
' uncommitted changes, and stTransaction must belong to scConnection. Any failure other than a
' thread abort is rethrown as an ApplicationException that names the table and keeps the original
' as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPIC_OrderHistory

	#Region " GetDataRowLike - Returns single-row clsDrPIC_OrderHistory containing the first data row that matches the Where conditions using LIKE. "
	''' <summary>
	''' Returns the first row matching every parameter, or Nothing when no row matches. No ORDER BY
	''' is sent, so when several rows match, which one comes first is up to the server.
	''' </summary>
	Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrPIC_OrderHistory
		Dim drData As clsDrPIC_OrderHistory = Nothing
		Try
			' Collects one condition per parameter; the conditions are later joined with AND, so a
			' row must satisfy all of them.
			Dim lstConditions As New List(Of String)
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			For Each spParam As SqlParameter In aspParams
				' Each parameter name doubles as a column name, so the leading "@" is required;
				' without it the command text and the parameter binding would not line up.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values are compared with LIKE so callers can put wildcards such as % into
				' the value itself; no wildcards are added here. Example: "@Status" = "Op%" gives
				' "[Status] LIKE @Status", while "@OrderID" = 5 gives "[OrderID] = @OrderID". A
				' DBNull value is not a String and takes the "=" branch.
				If TypeOf spParam.Value Is String Then
					' Trim("@"c) strips "@" from both ends of the name, leaving the bare column
					' name inside brackets.
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With an empty parameter array no WHERE is added and the whole table is read. Two
			' parameters produce, for example, " WHERE [OrderID] = @OrderID AND [Status] LIKE
			' @Status".
			If lstConditions.Count > 0 Then strCmdText &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			' Passing stTransaction enlists the command; ADO.NET rejects a command without it
			' while scConnection has a pending local transaction.
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				' 15 seconds, half of the SqlCommand default of 30.
				cmd.CommandTimeout = 15
				' The same SqlParameter objects whose names built the conditions are attached
				' here, so every placeholder in the text has a bound value.
				cmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(cmd)
					Using dt As New clsDtPIC_OrderHistory
						' Fill leaves the connection in the state it found it, which here must be
						' open because a transaction is in use.
						da.Fill(dt)
						If dt.Rows.Count > 0 Then
							' The cast relies on clsDtPIC_OrderHistory creating rows of type
							' clsDrPIC_OrderHistory.
							drData = CType(dt.Rows(0), clsDrPIC_OrderHistory)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' A thread abort passes through as-is instead of being wrapped like other errors.
			Throw
		Catch ex As Exception
			' Wraps any SQL or validation error, keeping the original exception as InnerException.
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		' Nothing when no row matched.
		Return drData
	End Function
	#End Region

	#Region " GetDataRow - Returns single-row clsDrPIC_OrderHistory containing the first data row that matches the KeyWhere parameters. "
	''' <summary>
	''' Key lookup by ID, using the same typed-table fill as GetDataRowLike; returns Nothing when
	''' the ID is absent.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDrPIC_OrderHistory

		Dim drData As clsDrPIC_OrderHistory = Nothing
		Try
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument.
				cmd.Parameters.AddWithValue("@ID", intID)
				Using da As New SqlDataAdapter(cmd)
					Using dt As New clsDtPIC_OrderHistory
						da.Fill(dt)
						' ID is the key column in the WHERE clause, so at most one row is expected
						' here.
						If dt.Rows.Count > 0 Then
							drData = CType(dt.Rows(0), clsDrPIC_OrderHistory)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return drData
	End Function
	#End Region

	#Region " GetDataTable - Returns clsDtPIC_OrderHistory containing all table data. "
	''' <summary>
	''' Reads every row of the table without filtering or sorting; the row order is left to the
	''' server.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
	  ) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				Using da As New SqlDataAdapter(cmd)
					' The table is created inside the Try, so on failure the caller gets the
					' wrapped exception rather than an empty table.
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataTableSort - Returns clsDtPIC_OrderHistory containing all table data. "
	''' <summary>
	''' Same as GetDataTable, but sorted by a caller-supplied ORDER BY list.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
	  ) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim strCmdText As String
			' ValidateOrderBy runs while the text is built, inside the Try, so a rejected ORDER BY
			' comes back wrapped in this method's ApplicationException.
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] ORDER BY " & ValidateOrderBy(strOrderBy)
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				Using da As New SqlDataAdapter(cmd)
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataTable - Returns clsDtPIC_OrderHistory containing data table rows that match the Where conditions. "
	''' <summary>
	''' Exact-match filter: unlike the Like variants, string values are compared with "=" as well,
	''' so a % in the value is compared literally.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim lstConditions As New List(Of String)
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Example: "@ItemID" = 12 becomes "[ItemID] = @ItemID".
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then strCmdText &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(cmd)
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataTableSort - Returns clsDtPIC_OrderHistory containing data table rows that match the Where conditions. "
	''' <summary>
	''' Exact-match filter as in GetDataTable with parameters, followed by a validated ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim lstConditions As New List(Of String)
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then strCmdText &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
			' ORDER BY must follow WHERE in SQL, so it is appended only after the conditions.
			strCmdText &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(cmd)
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataTableLike - Returns clsDtPIC_OrderHistory containing data table rows that match the Where conditions using LIKE. "
	''' <summary>
	''' Filtered read where string parameters use LIKE and all other values use "=", returning every
	''' matching row.
	''' </summary>
	Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim lstConditions As New List(Of String)
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Same String test as in GetDataRowLike; it checks the runtime type of Value, not
				' the parameter's SqlDbType.
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then strCmdText &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(cmd)
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataTableLikeSort - Returns clsDtPIC_OrderHistory containing data table rows that match the Where conditions using LIKE. "
	''' <summary>
	''' LIKE filtering as in GetDataTableLike, with a validated ORDER BY appended after the WHERE
	''' clause.
	''' </summary>
	Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim lstConditions As New List(Of String)
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then strCmdText &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
			' With no parameters the text becomes the bare SELECT followed directly by ORDER BY.
			strCmdText &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(cmd)
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataTable - Returns clsDtPIC_OrderHistory containing data table rows that match the KeyWhere conditions. "
	''' <summary>
	''' Returns a table rather than a single row for an ID lookup; it is empty when the ID is
	''' absent.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal intID As Integer) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddWithValue("@ID", intID)
				Using da As New SqlDataAdapter(cmd)
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataTableSort - Returns clsDtPIC_OrderHistory containing data table rows that match the KeyWhere conditions. "
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal intID As Integer) As clsDtPIC_OrderHistory
		Dim dtData As clsDtPIC_OrderHistory
		Try
			Dim strCmdText As String
			' Sorting applies only to the rows returned for this ID.
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddWithValue("@ID", intID)
				Using da As New SqlDataAdapter(cmd)
					dtData = New clsDtPIC_OrderHistory
					da.Fill(dtData)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	#End Region

	#Region " GetDataSet - Returns clsDsPIC_OrderHistory containing a clsDtPIC_OrderHistory populated with all table data. "
	''' <summary>Returns clsDsPIC_OrderHistory containing a clsDtPIC_OrderHistory populated with all table data.</summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
	  ) As clsDsPIC_OrderHistory

		' Unlike the table methods, these return the typed data set that contains the table.
		Dim dsData As clsDsPIC_OrderHistory
		Try
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				Using da As New SqlDataAdapter(cmd)
					dsData = New clsDsPIC_OrderHistory
					' The source table name maps the result onto the data set's table named
					' PIC_OrderHistory, creating one if the data set lacks it.
					da.Fill(dsData, "PIC_OrderHistory")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function
	#End Region

	#Region " GetDataSetSort - Returns clsDsPIC_OrderHistory containing a clsDtPIC_OrderHistory populated with all table data. "
	''' <summary>Returns clsDsPIC_OrderHistory containing a clsDtPIC_OrderHistory populated with all table data.</summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
	  ) As clsDsPIC_OrderHistory

		Dim dsData As clsDsPIC_OrderHistory
		Try
			Dim strCmdText As String
			' The same ORDER BY check as the table methods, here applied to a data set fill.
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] ORDER BY " & ValidateOrderBy(strOrderBy)
			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				Using da As New SqlDataAdapter(cmd)
					dsData = New clsDsPIC_OrderHistory
					da.Fill(dsData, "PIC_OrderHistory")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function
	#End Region

	#Region " GetDataSet - Returns clsDsPIC_OrderHistory containing a clsDtPIC_OrderHistory populated with data table rows that match the Where conditions. "
	''' <summary>Returns clsDsPIC_OrderHistory containing a clsDtPIC_OrderHistory populated with data table rows that match the Where conditions.</summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory

		' Exact-match conditions built from parameter names, as in GetDataTable with parameters.
		Dim dsData As clsDsPIC_OrderHistory
		Try
			Dim lstConditions As New List(Of String)
			Dim strCmdText As String
			strCmdText = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then strCmdText &= " WHERE " & Join(lstConditions.ToArray(), " AND ")

			Using cmd As New SqlCommand(strCmdText, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(cmd)
					dsData = New clsDsPIC_OrderHistory
					' Rows land in the PIC_OrderHistory table of the new data set, so callers read
					' them through that table name.
					da.Fill(dsData, "PIC_OrderHistory")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function
	#End Region

	#Region " ValidateOrderBy - Ensures the ORDER BY clause only names known columns with an optional direction. "
	''' <summary>
	''' Checks each comma-separated sort item and, when all pass, returns the input unchanged,
	''' including its original spacing and casing.
	''' </summary>
	Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
		' One item is a single listed column name, optionally in brackets, optionally followed by
		' ASC or DESC, with spaces allowed around it. Expressions, functions and other columns do
		' not match.
		Dim strPattern As String = "^\s*\[?(ID|OrderID|ItemID|DateOut|UserID|Quantity|Added|Completed|Status)\]?(\s+(ASC|DESC))?\s*$"
		' A null list is rejected before Split, which would otherwise fail on it.
		If strOrderBy Is Nothing Then Throw New ApplicationException("Invalid ORDER BY clause.")
		' Example: "DateOut DESC, [ID]" splits into "DateOut DESC" and " [ID]", and both match. An
		' empty string yields one empty item, which fails because a column name is required.
		For Each strPart As String In strOrderBy.Split(","c)
			' IgnoreCase lets "dateout desc" pass as well. A single bad item rejects the whole
			' list, and the message repeats the full input.
			If Not Regex.IsMatch(strPart, strPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		Next
		' Only a string that passed every check reaches the SQL text of the callers.
		Return strOrderBy
	End Function
	#End Region

End Class
