' Reads, filters and deletes rows of the InventoryOffline table in SQL Server, and searches rows
' already loaded into a typed table in memory. The database readers all run one fixed ten-column
' SELECT, optionally add a WHERE clause built from the names of the SqlParameter objects the
' caller passes, and fill a new clsDsInventoryOffline on the caller's connection and transaction.
' The delete overloads remove one row by ID, either on a connection they open themselves or on one
' the caller supplies. The in-memory lookups turn the same kind of parameters into a DataTable
' filter expression instead of SQL. Every method rethrows thread aborts as they are and wraps any
' other failure in an ApplicationException that keeps the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Globalization

Partial Friend NotInheritable Class clsDbInventoryOffline

#Region "Methods - Table Maintenance"

#Region " GetDataSetSort "

	''' <summary>
	''' Same as GetRecord with parameters, but appends strOrderBy after ORDER BY exactly as given,
	''' so it must be a valid SQL sort list such as "[StoreID], [Date] DESC".
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDsInventoryOffline

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String
			Dim scmSelect As SqlCommand
			Dim sdaSelect As SqlDataAdapter
			Dim dsData As clsDsInventoryOffline
			Dim prmF As SqlParameter

			strSql = _
			 "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " & _
			 "FROM [InventoryOffline]"

			' Each parameter becomes one equality test on the column of the same name, so
			' "@StoreID" yields "[StoreID] = @StoreID". Trim removes '@' from both ends of the
			' name.
			For Each prmF In aspParams
				If Not prmF.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmF.ParameterName)
				End If
				lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmF.ParameterName)
			Next
			' With no parameters, the WHERE clause is left out and every row in the table is
			' returned.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & strOrderBy

			scmSelect = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmSelect
				With scmSelect
					.CommandTimeout = 15
					' The caller's parameter objects are added to this command's collection.
					' SqlClient will not add a parameter that already belongs to another
					' collection, so each call needs fresh parameter objects.
					.Parameters.AddRange(aspParams)
					sdaSelect = New SqlDataAdapter(scmSelect)
					Using sdaSelect
						dsData = New clsDsInventoryOffline
						' Fill puts the rows into the dataset table named InventoryOffline; with
						' no matches that table is simply empty.
						sdaSelect.Fill(dsData, "InventoryOffline")
					End Using
				End With
			End Using

			Return dsData

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Thread aborts go up unwrapped so callers still see the abort as it is.
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

#End Region
#Region " GetDataSetLike "

	''' <summary>
	''' Like GetRecord with parameters, except that any parameter whose Value is a String is matched
	''' with LIKE instead of =. The caller therefore puts any wildcards in the value itself:
	''' "%bolt%" matches anywhere in the text, and a value with no wildcards behaves like equality.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDsInventoryOffline

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String
			Dim scmSelect As SqlCommand
			Dim sdaSelect As SqlDataAdapter
			Dim dsData As clsDsInventoryOffline
			Dim prmF As SqlParameter

			strSql = _
			 "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " & _
			 "FROM [InventoryOffline]"

			For Each prmF In aspParams
				If Not prmF.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmF.ParameterName)
				End If
				' The choice depends on the runtime type of Value, not on the parameter's declared
				' SqlDbType.
				If TypeOf prmF.Value Is String Then
					lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & prmF.ParameterName)
				Else
					lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmF.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			scmSelect = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmSelect
				With scmSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaSelect = New SqlDataAdapter(scmSelect)
					Using sdaSelect
						dsData = New clsDsInventoryOffline
						sdaSelect.Fill(dsData, "InventoryOffline")
					End Using
				End With
			End Using

			Return dsData

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

#End Region
#Region " GetDataSetLikeSort "

	''' <summary>
	''' Combines GetDataSetLike's rules, with LIKE for String values and = for all other values,
	''' with GetDataSetSort's ORDER BY clause built from strOrderBy as given.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDsInventoryOffline

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String
			Dim scmSelect As SqlCommand
			Dim sdaSelect As SqlDataAdapter
			Dim dsData As clsDsInventoryOffline
			Dim prmF As SqlParameter

			strSql = _
			 "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " & _
			 "FROM [InventoryOffline]"

			For Each prmF In aspParams
				If Not prmF.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmF.ParameterName)
				End If
				If TypeOf prmF.Value Is String Then
					lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & prmF.ParameterName)
				Else
					lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmF.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & strOrderBy

			scmSelect = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmSelect
				With scmSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaSelect = New SqlDataAdapter(scmSelect)
					Using sdaSelect
						dsData = New clsDsInventoryOffline
						sdaSelect.Fill(dsData, "InventoryOffline")
					End Using
				End With
			End Using

			Return dsData

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

#End Region

#Region " GetDataSet "

	''' <summary>
	''' Returns every row whose ID equals intID in a new dataset, or an empty table when no row has
	''' that ID. The query and the result match the GetRecord overload that takes an ID.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsInventoryOffline

		Try
			Dim strSql As String
			Dim scmSelect As SqlCommand
			Dim sdaSelect As SqlDataAdapter
			Dim dsData As clsDsInventoryOffline

			strSql = _
			 "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " & _
			 "FROM [InventoryOffline] " & _
			 "WHERE [ID] = @ID"

			scmSelect = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmSelect
				With scmSelect
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)
					sdaSelect = New SqlDataAdapter(scmSelect)
					Using sdaSelect
						dsData = New clsDsInventoryOffline
						sdaSelect.Fill(dsData, "InventoryOffline")
					End Using
				End With
			End Using

			Return dsData

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

#End Region
#Region " GetRecord "

	''' <summary>
	''' Single-key read; intID is passed as a typed parameter, so no text is built from the value.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsInventoryOffline

		Try
			Dim strSql As String
			Dim scmSelect As SqlCommand
			Dim sdaSelect As SqlDataAdapter
			Dim dsData As clsDsInventoryOffline

			strSql = _
			 "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " & _
			 "FROM [InventoryOffline] " & _
			 "WHERE [ID] = @ID"

			scmSelect = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmSelect
				With scmSelect
					.CommandTimeout = 15

					.Parameters.AddWithValue("@ID", intID)

					sdaSelect = New SqlDataAdapter(scmSelect)
					Using sdaSelect
						dsData = New clsDsInventoryOffline
						sdaSelect.Fill(dsData, "InventoryOffline")
					End Using
				End With
			End Using

			Return dsData

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetRecord: Error retrieving data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

	Friend Shared Function GetRecord( _
	  ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDsInventoryOffline

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String
			Dim scmSelect As SqlCommand
			Dim sdaSelect As SqlDataAdapter
			Dim dsData As clsDsInventoryOffline
			Dim prmF As SqlParameter

			strSql = _
			 "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " & _
			 "FROM [InventoryOffline]"

			For Each prmF In aspParams
				If Not prmF.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmF.ParameterName)
				End If
				lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmF.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			scmSelect = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmSelect
				With scmSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaSelect = New SqlDataAdapter(scmSelect)
					Using sdaSelect
						dsData = New clsDsInventoryOffline
						sdaSelect.Fill(dsData, "InventoryOffline")
					End Using
				End With
			End Using

			Return dsData

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetRecord: Error retrieving data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

#End Region
#Region " GetRecordLike "

	''' <summary>
	''' Unsorted LIKE variant of GetRecord, with the same rules as GetDataSetLike.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryOffline

		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String
			Dim scmSelect As SqlCommand
			Dim sdaSelect As SqlDataAdapter
			Dim dsData As clsDsInventoryOffline
			Dim prmF As SqlParameter

			strSql = _
			 "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] " & _
			 "FROM [InventoryOffline]"

			For Each prmF In aspParams
				If Not prmF.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmF.ParameterName)
				End If
				If TypeOf prmF.Value Is String Then
					lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & prmF.ParameterName)
				Else
					lstWhere.Add("[" & prmF.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmF.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			scmSelect = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmSelect
				With scmSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
					sdaSelect = New SqlDataAdapter(scmSelect)
					Using sdaSelect
						dsData = New clsDsInventoryOffline
						sdaSelect.Fill(dsData, "InventoryOffline")
					End Using
				End With
			End Using

			Return dsData

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetRecord: Error retrieving data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

#End Region
#Region " Delete "

	''' <summary>
	''' Opens its own connection from modDeclarations.Settings.RmsConnectionString for this one
	''' statement, so the delete takes effect at once and cannot take part in a caller's
	''' transaction.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)

		Try
			Dim strSql As String
			Dim scConnection As SqlConnection
			Dim scmDelete As SqlCommand

			strSql = "DELETE FROM [InventoryOffline] WHERE [ID] = @ID"

			scConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			Using scConnection
				scConnection.Open()
				scmDelete = New SqlCommand(strSql, scConnection)
				Using scmDelete
					With scmDelete
						.CommandTimeout = 15
						.Parameters.AddWithValue("@ID", intID)
						' An ID that matches no row affects zero rows and raises no error.
						.ExecuteNonQuery()
					End With
				End Using
				' The Using block would also close the connection if the command throws; this
				' explicit Close covers only the path that succeeds.
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.Delete: Error deleting data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Sub

	''' <summary>
	''' Runs on the caller's open connection without a transaction. SqlClient rejects the command if
	''' that connection has a local transaction pending, so use the overload that takes a
	''' transaction in that case.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

		Try
			Dim strSql As String
			Dim scmDelete As SqlCommand

			strSql = "DELETE FROM [InventoryOffline] WHERE [ID] = @ID"

			scmDelete = New SqlCommand(strSql, scConnection)
			Using scmDelete
				With scmDelete
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)
					.ExecuteNonQuery()
				End With
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.Delete: Error deleting data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Sub

	''' <summary>
	''' Deletes inside the caller's transaction; the row is removed for good only when the caller
	''' commits.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

		Try
			Dim strSql As String
			Dim scmDelete As SqlCommand

			strSql = "DELETE FROM [InventoryOffline] WHERE [ID] = @ID"

			scmDelete = New SqlCommand(strSql, scConnection, stTransaction)
			Using scmDelete
				With scmDelete
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)
					.ExecuteNonQuery()
				End With
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.Delete: Error deleting data from table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Sub

#End Region
#Region " LookupDataRowFromTable "

	''' <summary>
	''' Searches rows already loaded in dtTable without querying the database, and returns the first
	''' matching row or Nothing. Parameters here only supply a column name and a value; each one
	''' becomes part of a DataTable filter expression, and the tests are joined with AND.
	''' </summary>
	Friend Shared Function LookupDataRowFromTable( _
	  ByVal dtTable As clsDtInventoryOffline, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDrInventoryOffline

		Dim drFound() As clsDbInventoryOffline.clsDrInventoryOffline
		Dim lstWhere As New List(Of String)
		Dim prmF As SqlParameter

		Try
			For Each prmF In aspParams
				If Not prmF.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmF.ParameterName)
				End If
				If TypeOf prmF.Value Is String Then
					' Text values are put inside single quotes, with each embedded quote doubled,
					' so a value of O'Neil gives "Comment = 'O''Neil'".
					lstWhere.Add(prmF.ParameterName.Substring(1) & " = '" & CType(prmF.Value, String).Replace("'", "''") & "'")
				ElseIf TypeOf prmF.Value Is Boolean Then
					' Concatenating a Boolean gives "True" or "False", so the test reads, for
					' example, "Flag = 'True'".
					lstWhere.Add(prmF.ParameterName.Substring(1) & " = '" & CBool(prmF.Value) & "'")
				ElseIf TypeOf prmF.Value Is DateTime Then
					' Dates are written as a literal between # signs, in year-month-day order with
					' seven fractional-second digits and the invariant culture, so the local date
					' format cannot change the filter.
					lstWhere.Add( _
					  String.Format(CultureInfo.InvariantCulture.DateTimeFormat, _
						prmF.ParameterName.Substring(1) & " = #{0:yyyy-MM-dd HH:mm:ss.fffffff}#", prmF.Value))
				ElseIf IsNumeric(prmF.Value) Then
					' The invariant culture keeps '.' as the decimal separator, so a value of 2.5
					' becomes "Quantity = 2.5" on every machine.
					lstWhere.Add( _
					  String.Format(CultureInfo.InvariantCulture.NumberFormat, _
						prmF.ParameterName.Substring(1) & " = {0}", prmF.Value))
				Else
					' Any other type, including DBNull.Value, is rejected, so this lookup cannot
					' filter on null columns.
					Throw New ApplicationException( _
					  "Cannot select by data type '" & prmF.Value.GetType.ToString & "' on field [" & _
					  prmF.ParameterName.Substring(1) & "]")
				End If
			Next

			' The name loses only its first character here, and it is not bracketed. With no
			' parameters the filter is empty, and Select then returns every row.
			drFound = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray)), clsDbInventoryOffline.clsDrInventoryOffline())
			If drFound Is Nothing OrElse drFound.Length = 0 Then
				Return Nothing
			End If

			' Only the first match is returned; further matches are ignored.
			Return drFound(0)

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.LookupDataRowFromTable: Error filtering data in table ""InventoryOffline"": " & exp.Message, exp)
		End Try

	End Function

#End Region
#Region " LookupDataTableFromTable "

	''' <summary>
	''' Like LookupDataRowFromTable, but it copies every matching row into a new table of the same
	''' type. It returns an empty table, never Nothing, when nothing matches.
	''' </summary>
	Friend Shared Function LookupDataTableFromTable( _
	  ByVal dtTable As clsDtInventoryOffline, _
	  ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDtInventoryOffline

		Dim drFound() As clsDbInventoryOffline.clsDrInventoryOffline
		Dim drFilter As clsDbInventoryOffline.clsDrInventoryOffline
		Dim dtReturn As clsDtInventoryOffline
		Dim lstWhere As New List(Of String)
		Dim prmF As SqlParameter

		Try
			dtReturn = New clsDtInventoryOffline
			For Each prmF In aspParams
				If Not prmF.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmF.ParameterName)
				End If
				If TypeOf prmF.Value Is String Then
					lstWhere.Add(prmF.ParameterName.Substring(1) & " = '" & CType(prmF.Value, String).Replace("'", "''") & "'")
				ElseIf TypeOf prmF.Value Is Boolean Then
					lstWhere.Add(prmF.ParameterName.Substring(1) & " = '" & CBool(prmF.Value) & "'")
				ElseIf TypeOf prmF.Value Is DateTime Then
					lstWhere.Add( _
					  String.Format(CultureInfo.InvariantCulture.DateTimeFormat, _
						prmF.ParameterName.Substring(1) & " = #{0:yyyy-MM-dd HH:mm:ss.fffffff}#", prmF.Value))
				ElseIf IsNumeric(prmF.Value) Then
					lstWhere.Add( _
					  String.Format(CultureInfo.InvariantCulture.NumberFormat, _
						prmF.ParameterName.Substring(1) & " = {0}", prmF.Value))
				Else
					Throw New ApplicationException( _
					  "Cannot select by data type '" & prmF.Value.GetType.ToString & "' on field [" & _
					  prmF.ParameterName.Substring(1) & "]")
				End If
			Next

			drFound = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray)), clsDbInventoryOffline.clsDrInventoryOffline())
			If Not drFound Is Nothing Then
				For Each drFilter In drFound
					' ImportRow copies each row's values and row state into dtReturn, so later
					' edits to the returned rows leave dtTable unchanged.
					dtReturn.ImportRow(drFilter)
				Next
			End If

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbInventoryOffline.LookupDataTableFromTable: Error filtering data in table ""InventoryOffline"": " & exp.Message, exp)
		End Try

		Return dtReturn

	End Function

#End Region

#End Region

	Partial Friend Class clsDtInventoryOffline
		Inherits TypedTableBase(Of clsDrInventoryOffline)

		''' <summary>
		''' Holds one column reference for each of the ten columns that the SELECT statements above
		''' read, in the same order.
		''' </summary>
		Private m_dcID As System.Data.DataColumn

		Private m_dcStoreID As System.Data.DataColumn

		Private m_dcItemID As System.Data.DataColumn

		Private m_dcDetailID As System.Data.DataColumn

		Private m_dcReasonCodeID As System.Data.DataColumn

		Private m_dcQuantity As System.Data.DataColumn

		Private m_dcComment As System.Data.DataColumn

		Private m_dcDBTimeStamp As System.Data.DataColumn

		Private m_dcPurchaseOrderID As System.Data.DataColumn

		Private m_dcDate As System.Data.DataColumn

		''' <summary>
		''' Typed row events for this table. Their handlers receive the InventoryOffline row type
		''' instead of a plain DataRow.
		''' </summary>
		Public Event InventoryOfflineRowChanging As InventoryOfflineRowChangeEventHandler

		Public Event InventoryOfflineRowChanged As InventoryOfflineRowChangeEventHandler

		''' <summary>
		''' The deleting and deleted pair mirror the changing and changed pair above, for row
		''' removals.
		''' </summary>
		Public Event InventoryOfflineRowDeleting As InventoryOfflineRowChangeEventHandler

		Public Event InventoryOfflineRowDeleted As InventoryOfflineRowChangeEventHandler

	End Class

End Class
