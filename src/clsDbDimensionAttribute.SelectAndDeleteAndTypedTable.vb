Partial Friend NotInheritable Class clsDbDimensionAttribute
	
#Region " GetDataSetLike "
	
	''' <summary>
	''' Fills a data set with all records from table "DimensionAttribute" using a SQL LIKE clause for string fields.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use for access to the database</param>
	''' <param name="stTransaction">Any SqlTransaction to associate the fill with (Null if not applicable)</param>
	''' <param name="aspParams">Array of parameters</param>
	''' <returns>A data set containing a copy of all relevant data</returns>
	''' <remarks>LIKE clause ignored for bit and numeric fields</remarks>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		
		Try
			
			Dim aryWhere As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
			
			' Build the parameter list for the WHERE clause.
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' The column name is the parameter name with every leading and trailing '@'
					' trimmed, so "@Code" gives "[Code] LIKE @Code". Wildcards apply only if the
					' caller puts them in the value: "AB%" matches codes starting with AB, while
					' "AB" matches much as "=" does.
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Every non-string value is compared with "=". A DBNull value therefore gives
					' "= NULL", which matches no row under the default ANSI_NULLS setting.
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Assemble the WHERE clause
			If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			
			' stTransaction may be Nothing. If scConnection has a pending transaction, though, it
			' must be that transaction, or SqlClient refuses to run the command.
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				
				' The limit is 15 seconds. A slower query fails with a timeout, which is wrapped
				' below like any other error.
				cmdToExecute.CommandTimeout = 15
				' Once added here, these SqlParameter objects belong to this command's parameter
				' collection, so passing the same objects to another command raises an exception.
				' Build new parameters for each call.
				cmdToExecute.Parameters.AddRange(aspParams)
				
				' Create the DataAdapter & DataSet
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					
					' Fill the DataSet with a table named "DimensionAttribute". 
					' Note: if no data is retrieved by the SELECT statement the table will still be created.
					Dim dsDataSet As New clsDsDimensionAttribute
					' Fill opens a closed connection itself and closes it again afterwards. The
					' table name must equal the TableName set in clsDtDimensionAttribute.New so
					' the rows load into the typed table.
					daAdapter.Fill(dsDataSet, "DimensionAttribute")
					
					Return dsDataSet
					
				End Using
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			' ThreadAbortException is rethrown as it is, so an abort is not hidden inside the
			' ApplicationException below.
			Throw
		Catch ex As Exception
			' The original exception is kept as the inner exception, and its message is added to
			' this one.
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region " GetDataSetLikeSort "
	
	''' <summary>
	''' Fills a data set with all records from a database table using a SQL LIKE clause for string fields and a SQL ORDER BY clause.
	''' </summary>
	''' <param name="strOrderBy">The field(s) to sort by</param>
	''' <param name="scConnection">The SqlConnection to use for access to the database</param>
	''' <param name="stTransaction">Any SqlTransaction to associate the fill with (Null if not applicable)</param>
	''' <param name="aspParams">Array of parameters</param>
	''' <returns>A data set containing a copy of all relevant data</returns>
	''' <remarks>LIKE clause ignored for bit and numeric fields</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		
		Try
			
			Dim aryWhere As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
			
			' Build the parameter list for the WHERE clause.
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			' Assemble the WHERE clause
			If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			
			' Only allow column names, brackets, commas and sort directions in the ORDER BY clause
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			
			' Add the ORDER BY clause
			If (strOrderBy & "").Trim() <> "" Then strSQL &= " ORDER BY " & strOrderBy
			
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				
				' Create the DataAdapter & DataSet
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					
					' Fill the DataSet with a table named "DimensionAttribute". 
					' Note: if no data is retrieved by the SELECT statement the table will still be created.
					Dim dsDataSet As New clsDsDimensionAttribute
					daAdapter.Fill(dsDataSet, "DimensionAttribute")
					
					Return dsDataSet
					
				End Using
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region " GetDataSet "
	
	''' <summary>
	''' Fills a data set with a single record from table "DimensionAttribute".
	''' </summary>
	''' <param name="scConnection">An SqlConnection to use for access to the database</param>
	''' <param name="stTransaction">Any SqlTransaction to associate the fill with (Null if not applicable)</param>
	''' <param name="intId">An Integer containing the "Id" of the record to load</param>
	''' <returns>A data set containing a copy of the relevant data</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intId As Integer) As clsDsDimensionAttribute
		
		Try
			
			' Build the SQL
			Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute] WHERE [Id] = @Id"
			
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers an int parameter from intId.
				cmdToExecute.Parameters.AddWithValue("@Id", intId)
				
				' Create the DataAdapter & DataSet
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					
					' Fill the DataSet with a table named "DimensionAttribute". 
					' Note: if no data is retrieved by the SELECT statement the table will still be created.
					Dim dsDataSet As New clsDsDimensionAttribute
					daAdapter.Fill(dsDataSet, "DimensionAttribute")
					
					Return dsDataSet
					
				End Using
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region " GetRecord "
	
	''' <summary>
	''' Fills a data set with a single record from table "DimensionAttribute".
	''' </summary>
	''' <param name="scConnection">An SqlConnection to use for access to the database</param>
	''' <param name="stTransaction">Any SqlTransaction to associate the fill with (Null if not applicable)</param>
	''' <param name="intId">An Integer containing the "Id" of the record to load</param>
	''' <returns>A data set containing a copy of the relevant data</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intId As Integer) As clsDsDimensionAttribute
		
		Try
			
			' Build the SQL
			Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute] WHERE [Id] = @Id"
			
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@Id", intId)
				
				' Create the DataAdapter & DataSet
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					
					' Fill the DataSet with a table named "DimensionAttribute". 
					' Note: if no data is retrieved by the SELECT statement the table will still be created.
					Dim dsDataSet As New clsDsDimensionAttribute
					daAdapter.Fill(dsDataSet, "DimensionAttribute")
					
					Return dsDataSet
					
				End Using
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region " GetRecord (multiple parameters) "
	
	''' <summary>
	''' Fills a data set with all matching records from table "DimensionAttribute".
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use for access to the database</param>
	''' <param name="stTransaction">Any SqlTransaction to associate the fill with (Null if not applicable)</param>
	''' <param name="aspParams">Array of parameters</param>
	''' <returns>A data set containing a copy of all relevant data</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		
		Try
			
			Dim aryWhere As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
			
			' Build the parameter list for the WHERE clause.
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Unlike GetRecordLike, this overload compares strings with "=" as well, so '%' in
				' a value is matched literally.
				aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			
			' Assemble the WHERE clause
			If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				
				' Create the DataAdapter & DataSet
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					
					' Fill the DataSet with a table named "DimensionAttribute". 
					' Note: if no data is retrieved by the SELECT statement the table will still be created.
					Dim dsDataSet As New clsDsDimensionAttribute
					daAdapter.Fill(dsDataSet, "DimensionAttribute")
					
					Return dsDataSet
					
				End Using
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region " GetRecordLike "
	
	''' <summary>
	''' Fills a data set with all matching records from table "DimensionAttribute" using a SQL LIKE clause for string fields.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use for access to the database</param>
	''' <param name="stTransaction">Any SqlTransaction to associate the fill with (Null if not applicable)</param>
	''' <param name="aspParams">Array of parameters</param>
	''' <returns>A data set containing a copy of all relevant data</returns>
	''' <remarks>LIKE clause ignored for bit and numeric fields</remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		
		Try
			
			Dim aryWhere As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			Dim strSQL As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] FROM [DimensionAttribute]"
			
			' Build the parameter list for the WHERE clause.
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			' Assemble the WHERE clause
			If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				
				' Create the DataAdapter & DataSet
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					
					' Fill the DataSet with a table named "DimensionAttribute". 
					' Note: if no data is retrieved by the SELECT statement the table will still be created.
					Dim dsDataSet As New clsDsDimensionAttribute
					daAdapter.Fill(dsDataSet, "DimensionAttribute")
					
					Return dsDataSet
					
				End Using
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region " Delete (with Connection) "
	
	''' <summary>
	''' Deletes a single record from table "DimensionAttribute".
	''' </summary>
	''' <param name="intId">An Integer containing the "Id" of the record to delete</param>
	Friend Shared Sub Delete(ByVal intId As Integer)
		
		Try
			
			Dim strSQL As String = "DELETE FROM [DimensionAttribute] WHERE [Id] = @Id"
			
			' This overload opens its own connection from Settings.RmsConnectionString. The delete
			' therefore commits on its own and is not part of any caller's transaction.
			Using cnDB As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				
				cnDB.Open()
				
				Using cmdToExecute As New SqlClient.SqlCommand(strSQL, cnDB)
					
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddWithValue("@Id", intId)
					' The affected row count is discarded, so an Id that does not exist deletes
					' nothing and raises no error.
					cmdToExecute.ExecuteNonQuery()
					
				End Using
				
				cnDB.Close()
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.Delete: Error deleting data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Sub
	
#End Region
	
#Region " Delete "
	
	''' <summary>
	''' Deletes a single record from table "DimensionAttribute".
	''' </summary>
	''' <param name="scConnection">An SqlConnection to use for access to the database</param>
	''' <param name="intId">An Integer containing the "Id" of the record to delete</param>
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intId As Integer)
		
		Try
			
			Dim strSQL As String = "DELETE FROM [DimensionAttribute] WHERE [Id] = @Id"
			
			' scConnection must already be open. If it has a pending transaction, use the overload
			' that takes stTransaction, because SqlClient refuses a command without it.
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection)
				
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@Id", intId)
				cmdToExecute.ExecuteNonQuery()
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.Delete: Error deleting data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Sub
	
#End Region
	
#Region " Delete (with Transaction) "
	
	''' <summary>
	''' Deletes a single record from table "DimensionAttribute".
	''' </summary>
	''' <param name="scConnection">An SqlConnection to use for access to the database</param>
	''' <param name="stTransaction">Any SqlTransaction to associate the delete with (Null if not applicable)</param>
	''' <param name="intId">An Integer containing the "Id" of the record to delete</param>
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intId As Integer)
		
		Try
			
			Dim strSQL As String = "DELETE FROM [DimensionAttribute] WHERE [Id] = @Id"
			
			' stTransaction must belong to scConnection. The delete is undone if that transaction
			' rolls back.
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@Id", intId)
				cmdToExecute.ExecuteNonQuery()
				
			End Using
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.Delete: Error deleting data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Sub
	
#End Region
	
#Region " LookupDataRowFromTable "
	
	''' <summary>
	''' Looks up a data row with the matching search criteria from the provided data table using the ".Select()" method.
	''' </summary>
	''' <param name="dtTable">The data table to search in</param>
	''' <param name="aspParams">Array of search parameters</param>
	''' <returns>The looked-up data row, or null if no match was found.</returns>
	''' <remarks>Specify named parameters which directly map to the specified data table (e.g. "@param1")</remarks>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtDimensionAttribute, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrDimensionAttribute
		
		Dim aryWhere As New List(Of String)
		
		Try
			
			Dim spParam As SqlClient.SqlParameter
			For Each spParam In aspParams
				
				' Validate parameter
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				
				' String
				If TypeOf spParam.Value Is String Then
					' This is DataTable.Select expression syntax, not T-SQL. The column name is
					' used without brackets, and single quotes are doubled, so O'Neil becomes
					' 'O''Neil'. Strings are matched with "=" only, never LIKE, and letter case
					' follows the table's CaseSensitive setting.
					aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
					
					' Boolean
				ElseIf TypeOf spParam.Value Is Boolean Then
					aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
					
					' Date
				ElseIf TypeOf spParam.Value Is Date Then
					' The invariant culture fixes the date layout inside #...#, so the expression
					' parser reads month and day the same way whatever the user's regional
					' settings are.
					aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
					
					' Number
				ElseIf IsNumeric(spParam.Value) Then
					' The invariant number format keeps '.' as the decimal separator, so 1.5 is
					' written as 1.5 and never as 1,5. Numeric strings never reach this branch,
					' because strings are handled first.
					aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
					
					' Other (Unsupported data type)
				Else
					' Values that match none of the types above are rejected here, including
					' DBNull.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
					
				End If
				
			Next
			
			' When there are no parameters the filter is an empty string, and Select then returns
			' every row.
			Dim adrFiltered() As clsDrDimensionAttribute = dtTable.Select(String.Join(" AND ", aryWhere.ToArray))
			
			If adrFiltered Is Nothing OrElse adrFiltered.Length = 0 Then Return Nothing
			
			' When several rows match, only the first one Select returns is used.
			Return adrFiltered(0) 'first occurance record
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.LookupDataRowFromTable: Error filtering data in table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region " LookupDataTableFromTable "
	
	''' <summary>
	''' Looks up a data table with the matching search criteria from the provided data table using the ".Select()" method.
	''' </summary>
	''' <param name="dtTable">The data table to search in</param>
	''' <param name="aspParams">Array of search parameters</param>
	''' <returns>The looked-up data table, empty if no match was found.</returns>
	''' <remarks>Specify named parameters which directly map to the specified data table (e.g. "@param1")</remarks>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtDimensionAttribute, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDimensionAttribute
		
		Dim aryWhere As New List(Of String)
		
		Try
			
			Dim dtFiltered As New clsDtDimensionAttribute
			
			Dim spParam As SqlClient.SqlParameter
			For Each spParam In aspParams
				
				' Validate parameter
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				
				' String
				If TypeOf spParam.Value Is String Then
					aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
					
					' Boolean
				ElseIf TypeOf spParam.Value Is Boolean Then
					aryWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
					
					' Date
				ElseIf TypeOf spParam.Value Is Date Then
					aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
					
					' Number
				ElseIf IsNumeric(spParam.Value) Then
					aryWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
					
					' Other (Unsupported data type)
				Else
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
					
				End If
				
			Next
			
			Dim adrFiltered() As clsDrDimensionAttribute = dtTable.Select(String.Join(" AND ", aryWhere.ToArray))
			
			' Copy the DataRows to a DataTable
			If Not adrFiltered Is Nothing Then
				Dim drFiltered As clsDrDimensionAttribute
				For Each drFiltered In adrFiltered
					' ImportRow copies each row, so changes made to the returned table never reach
					' dtTable.
					dtFiltered.ImportRow(drFiltered)
				Next
			End If
			
			Return dtFiltered
			
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.LookupDataTableFromTable: Error filtering data in table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
		
	End Function
	
#End Region
	
#Region "clsDtDimensionAttribute"
	
	Partial Friend Class clsDtDimensionAttribute
		Inherits TypedTableBase(Of clsDrDimensionAttribute)
		
		Private m_dcId As DataColumn
		Private m_dcAttribute As DataColumn
		Private m_dcCode As DataColumn
		Private m_dcDisplayOrder As DataColumn
		Private m_dcDimensionId As DataColumn
		Private m_dcDBTimeStamp As DataColumn
		
		Public Event DimensionAttributeRowChanging As DimensionAttributeRowChangeEventHandler
		
		Public Event DimensionAttributeRowChanged As DimensionAttributeRowChangeEventHandler
		
		Public Event DimensionAttributeRowDeleting As DimensionAttributeRowChangeEventHandler
		
		Public Event DimensionAttributeRowDeleted As DimensionAttributeRowChangeEventHandler
		
		''' <summary>
		''' Initializes a new instance
		''' </summary>
		Public Sub New()
			
			' Set the table name
			Me.TableName = "DimensionAttribute"
			
			' Do the default "InitClass"
			Me.BeginInit()
			' InitClass runs between BeginInit and EndInit so that the columns are set up as one
			' initialisation.
			Me.InitClass()
			Me.EndInit()
			
		End Sub
		
		''' <summary>
		''' Initializes a new instance
		''' </summary>
		''' <param name="table">The data table to initialise</param>
		Friend Sub New(ByVal table As DataTable)
			
			' table.DataSet must not be Nothing, because the settings below are compared with it.
			' CaseSensitive, Locale and Namespace are copied only when the table's value differs
			' from its data set's, so otherwise the new table follows whichever data set it is
			' added to.
			Me.TableName = table.TableName
			If table.CaseSensitive <> table.DataSet.CaseSensitive Then
				Me.CaseSensitive = table.CaseSensitive
			End If
			If table.Locale.ToString <> table.DataSet.Locale.ToString Then
				Me.Locale = table.Locale
			End If
			If table.Namespace <> table.DataSet.Namespace Then
				Me.Namespace = table.Namespace
			End If
			' This constructor does not call InitClass, so it creates no columns and leaves the
			' column fields unset.
			Me.Prefix = table.Prefix
			Me.MinimumCapacity = table.MinimumCapacity
			
		End Sub
		
		''' <summary>
		''' Initializes a new instance
		''' </summary>
		''' <param name="info">The serialized data</param>
		''' <param name="context">Serialisation context</param>
		''' <remarks>used for serialization</remarks>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			' InitVars runs after the base constructor has restored the table from info.
			Me.InitVars()
		End Sub
		
		''' <summary>
		''' Accesses the "Id" column object directly
		''' </summary>
		Public ReadOnly Property IdColumn() As DataColumn
			Get
				Return Me.m_dcId
			End Get
		End Property
		
		''' <summary>
		''' Accesses the "Attribute" column object directly
		''' </summary>
		Public ReadOnly Property AttributeColumn() As DataColumn
			Get
				Return Me.m_dcAttribute
			End Get
		End Property
		
		''' <summary>
		''' Accesses the "Code" column object directly
		''' </summary>
		Public ReadOnly Property CodeColumn() As DataColumn
			Get
				Return Me.m_dcCode
			End Get
		End Property
		
		''' <summary>
		''' Accesses the "DisplayOrder" column object directly
		''' </summary>
		Public ReadOnly Property DisplayOrderColumn() As DataColumn
			Get
				Return Me.m_dcDisplayOrder
			End Get
		End Property
		
		''' <summary>
		''' Accesses the "DimensionId" column object directly
		''' </summary>
		Public ReadOnly Property DimensionIdColumn() As DataColumn
			Get
				Return Me.m_dcDimensionId
			End Get
		End Property
		
		''' <summary>
		''' Accesses the "DBTimeStamp" column object directly
		''' </summary>
		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property
		
		''' <summary>
		''' Provides access to the "Count" property
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				' This returns the number of rows, including rows marked deleted that have not
				' been accepted yet.
				Return Me.Rows.Count
			End Get
		End Property
		
		''' <summary>
		''' Returns the specified row of data
		''' </summary>
		''' <param name="index">The array index</param>
		Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrDimensionAttribute
			Get
				' An index outside 0 to Count - 1 makes Rows throw. Each row is cast to
				' clsDrDimensionAttribute.
				Return CType(Me.Rows(index), clsDrDimensionAttribute)
			End Get
		End Property
		
	End Class
	
#End Region
	
End Class
