Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Config

	''' <summary>
	''' These are the only column names CheckOrderBy accepts, compared without regard to case. A
	''' column must be listed here before any caller can sort by it.
	''' </summary>
	Private Shared ReadOnly astrSortColumns() As String = {"ID", "Value", "Data"}

	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Checks that a sort expression only names columns of the DORREZO_Config table,
	'''     each optionally followed by ASC or DESC.
	''' </summary>
	''' <param name="strOrderBy">Column name and sort order to use for sorting.</param>
	''' <returns>The unchanged sort expression.</returns>
	''' -----------------------------------------------------------------------------
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' Each comma-separated part must be one column, optionally followed by ASC or DESC.
		' For example, "Value DESC, [ID]" passes. "Value DESC, " and "" both throw, because a
		' part with no words is rejected.
		For Each strPart As String In Split(strOrderBy, ",")
			' Only spaces separate words. A tab between column and direction leaves a single
			' unknown word, so the expression is rejected.
			Dim astrWords() As String = strPart.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			' Three or more words, such as "Value DESC NULLS", are rejected here.
			If astrWords.Length < 1 OrElse astrWords.Length > 2 Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			Dim strColumn As String = astrWords(0)
			' Brackets are removed only for the lookup. The returned text keeps them, so
			' "[Value]" still reaches the SQL bracketed.
			If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") Then
				strColumn = strColumn.Substring(1, strColumn.Length - 2)
			End If
			Dim blnKnown As Boolean = False
			For Each strName As String In astrSortColumns
				If String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase) Then
					blnKnown = True
				End If
			Next
			If Not blnKnown Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' Only ASC or DESC may follow the column name, in any letter case.
			If astrWords.Length = 2 AndAlso _
			 Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) AndAlso _
			 Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
		Next
		' The text is returned unchanged and pasted straight after ORDER BY, so only the
		' checks above decide what text reaches the statement from this argument.
		Return strOrderBy
	End Function

#Region " Get Functions "

	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads data from the DORREZO_Config table for a specific ID.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="intID">ID - ID column.</param>
	''' <returns>A clsDbDORREZO_Config.clsDtDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDtDORREZO_Config
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"
			' While the connection has a pending local transaction, SqlCommand only runs if it
			' carries that transaction. stTransaction may be Nothing only when none is open.
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				' Each command gives up after 15 seconds rather than the default 30.
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dt As New clsDtDORREZO_Config
					' Fill opens the connection if it is closed and closes it again
					' afterwards. An ID with no row gives an empty table rather than Nothing.
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			' A thread abort is passed on as it is instead of being wrapped. This catch must
			' stay ahead of the general one.
			Throw
		Catch caught As Exception
			' Any other failure is wrapped with the method and table names, keeping the
			' original exception as InnerException.
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads data from the DORREZO_Config table for a specific ID.
	''' </summary>
	''' <param name="strOrderBy">Column name and sort order to use for sorting.</param>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="intID">ID - ID column.</param>
	''' <returns>A clsDbDORREZO_Config.clsDtDORREZO_Config containing the requested data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDtDORREZO_Config
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID" & _
			 " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dt As New clsDtDORREZO_Config
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads all rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsDORREZO_Config
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					' Rows go into the dataset table named "DORREZO_Config". If the dataset has no
					' table of that name, Fill adds a new one.
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try

	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="strOrderBy">Column name and sort order to use for sorting.</param>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsDORREZO_Config
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]" & _
			 " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="aspParams">
	'''     Array of SqlParameter objects identifying what rows to retrieve. The arrangement 
	'''     of these parameters will be used to generate predefined where clauses. Any columns 
	'''     with values specified as parameters will be used for PKJoin.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim alstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			' A name without a leading '@' throws before any SQL is sent. Parameters before it
			' in the array are not used either.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The column name comes from the parameter name with the '@' removed, so
					' "@Value" becomes "[Value] = @Value". Each parameter must be named after
					' its column.
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alstWhere.Count > 0 Then
				' Conditions are joined with AND, so each parameter narrows the result. With
				' no parameters there is no WHERE clause and every row is returned.
				strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				' These same parameter objects fill the placeholders written into the WHERE
				' clause. A SqlParameter already held by another command's collection is
				' rejected here.
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="strOrderBy">Column name and sort order to use for sorting.</param>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="aspParams">
	'''     Array of SqlParameter objects identifying what rows to retrieve. The arrangement 
	'''     of these parameters will be used to generate predefined where clauses. Any columns 
	'''     with values specified as parameters will be used for PKJoin.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim alstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause, so it is appended only after the
			' filters are joined.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="aspParams">
	'''     Array of SqlParameter objects identifying what rows to retrieve. The arrangement 
	'''     of these parameters will be used to generate predefined where clauses. Any String 
	'''     column with a value specified will use a LIKE condition.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim alstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only a String value gets LIKE, so the caller supplies any wildcards, for
				' example "Tax%". A value of Nothing, DBNull or any other type is compared
				' with "=".
				If TypeOf spParam.Value Is String Then
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If
			Next
			If alstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="strOrderBy">Column name and sort order to use for sorting.</param>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="aspParams">
	'''     Array of SqlParameter objects identifying what rows to retrieve. The arrangement 
	'''     of these parameters will be used to generate predefined where clauses. Any String 
	'''     column with a value specified will use a LIKE condition.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim alstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' As in GetDataSetLike, the value's type decides between LIKE and "=". A
				' string without wildcards matches exactly.
				If TypeOf spParam.Value Is String Then
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
						spParam.ParameterName)
				End If
			Next
			If alstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			End If
			' The sort text is checked after the filters are built. An invalid one still
			' throws before the command is created.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="intID">ID - ID column.</param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDsDORREZO_Config
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function

#End Region

#Region " GetRecord "

	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="intID">ID - ID column.</param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDsDORREZO_Config
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					' A missing ID still returns the dataset, with no rows in the table.
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetRecord: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="aspParams">
	'''     Array of SqlParameter objects identifying what rows to retrieve. The arrangement 
	'''     of these parameters will be used to generate predefined where clauses. Any columns 
	'''     with values specified as parameters will be used for PKJoin.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim alstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The column name is taken from the parameter name, so "@ID" filters on
					' [ID]. An empty array returns every row.
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetRecord: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Reads requested rows and columns from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for getting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Optional. The SqlTransaction object to use for getting data. Set to Nothing 
	'''     if data is being retrieved without a transaction.
	''' </param>
	''' <param name="aspParams">
	'''     Array of SqlParameter objects identifying what rows to retrieve. The arrangement 
	'''     of these parameters will be used to generate predefined where clauses. Any String 
	'''     column with a value specified will use a LIKE condition.
	''' </param>
	''' <returns>A clsDbDORREZO_Config.clsDsDORREZO_Config containing the requested data.</returns>
	''' <remarks>
	'''     ID
	'''     Value
	'''     Data
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim alstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' As in GetDataSetLike, only String values use LIKE. Every other value is
				' compared with "=".
				If TypeOf spParam.Value Is String Then
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If
			Next
			If alstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(alstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim ds As New clsDsDORREZO_Config
					sdaAdapter.Fill(ds, "DORREZO_Config")
					Return ds
				End Using
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.GetRecord: Error retrieving data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Function

#End Region

#Region " Delete Functions "

	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Delete a single row from the DORREZO_Config table.
	''' </summary>
	''' <param name="intID">ID - ID column.</param>
	''' -----------------------------------------------------------------------------
	Friend Shared Sub Delete( _
	 ByVal intID As Integer)
		Try
			Dim strSQL As String = "DELETE FROM [DORREZO_Config]" & _
			 " WHERE [ID] = @ID"

			' This overload opens its own connection and uses no transaction. The delete
			' therefore commits on its own, whatever transaction the caller holds elsewhere.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCmd As New SqlCommand(strSQL, scConnection)
					scCmd.CommandTimeout = 15
					scCmd.Parameters.AddWithValue("@ID", intID)
					' The affected row count is not checked, so deleting an ID that does not
					' exist raises no error.
					scCmd.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.Delete: Error deleting data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Sub


	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Delete a single row from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for deleting data.
	''' </param>
	''' <param name="intID">ID - ID column.</param>
	''' -----------------------------------------------------------------------------
	Friend Shared Sub Delete( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer)
		Try
			Dim strSQL As String = "DELETE FROM [DORREZO_Config]" & _
			 " WHERE [ID] = @ID"
			' ExecuteNonQuery needs scConnection to be open already. It also fails if that
			' connection has a pending transaction; the overload taking stTransaction covers
			' that case.
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				scCmd.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.Delete: Error deleting data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	'''     Delete a single row from the DORREZO_Config table.
	''' </summary>
	''' <param name="scConnection">
	'''     Required. The SqlConnection object to use for deleting data.
	''' </param>
	''' <param name="stTransaction">
	'''     Required. The SqlTransaction object to use for deleting data.
	''' </param>
	''' <param name="intID">ID - ID column.</param>
	''' -----------------------------------------------------------------------------
	Friend Shared Sub Delete( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer)
		Try
			Dim strSQL As String = "DELETE FROM [DORREZO_Config]" & _
			 " WHERE [ID] = @ID"
			' Runs inside stTransaction, so the row stays deleted only once the caller
			' commits.
			Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				scCmd.ExecuteNonQuery()
			End Using
		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Config.Delete: Error deleting data from table ""DORREZO_Config"": " & _
			 caught.Message, caught)
		End Try
	End Sub

#End Region

End Class
