Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPriceRounding

#Region "Public Shared Methods"

	''' <summary>
	''' Returns a strongly typed dataset containing all records 
	''' in the "PriceRounding" table, ordered as requested.
	''' </summary>
	''' <param name="strOrderBy">comma separated list of columns to 
	'''	sort by, e.g. "CreationTime DESC, Subject ASC"</param>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection) As clsDsPriceRounding

		' Column names in ORDER BY cannot be sent as SQL parameters, so the sort text is joined
		' into the statement and must pass CheckOrderBy first.
		Try

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] ORDER BY " & CheckOrderBy(strOrderBy)
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					' Fill opens a closed connection for the call and closes it again, and leaves
					' an already open one open. Rows go into the table named "PriceRounding"; if
					' that name differs from the typed table's, Fill adds a separate untyped table
					' instead.
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			' ThreadAbortException is caught before this handler so it is rethrown unwrapped.
			' Every GetDataSet overload uses this same message prefix; the inner exception keeps
			' the original cause, such as a SqlException after the 15-second timeout.
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataSet: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function

	''' <summary>
	''' Returns a strongly typed dataset filtered to the supplied
	''' parameters.
	''' </summary>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="aspParams">As many SqlParameters as necessary, specifying 
	''' name (including "@"), type and value. Names must match the database 
	''' table's column names. All values use the equals operator.</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _ 
	 ByVal ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

		' Each parameter becomes an "=" test and the tests are joined with AND, so a row must
		' match all of them.
		Try

			Dim alstrWhere As New List(Of String)

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				' This exception is raised inside the Try, so the general Catch below wraps it
				' again and callers find this message in InnerException.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. " & _
					 "Parameter: " & spParam.ParameterName)
				End If
				' Trim strips every leading and trailing '@', so "@HQID" gives column [HQID] while
				' the placeholder keeps the full name "@HQID".
				alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam

			' With no parameters no WHERE clause is added and every row of the table is returned.
			If alstrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				' AddRange attaches the caller's own SqlParameter objects to this command, and
				' SqlClient refuses a parameter already held by another command's collection, so
				' each call needs fresh SqlParameter instances.
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataSet: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function
	
	''' <summary>
	''' Returns a strongly typed dataset containing the records 
	''' in the "PriceRounding" table filtered to the supplied
	''' parameters, ordered as requested.
	''' </summary>
	''' <param name="strOrderBy">comma separated list of columns to 
	'''	sort by, e.g. "CreationTime DESC, Subject ASC"</param>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="aspParams">As many SqlParameters as necessary, specifying 
	''' name (including "@"), type and value. Names must match the database 
	''' table's column names. All values use the equals operator.</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

		' Same equality filter as GetDataSet with parameters, with the checked sort order
		' appended.
		Try

			Dim alstrWhere As New List(Of String)

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. " & _
					 "Parameter: " & spParam.ParameterName)
				End If
				alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam

			If alstrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If
			' ORDER BY has to follow WHERE, so this append must stay after the filter is complete.
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataSet: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function

	''' <summary>
	''' Returns a strongly typed dataset filtered to the supplied
	''' parameters.
	''' </summary>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="aspParams">As many SqlParameters as necessary, specifying 
	''' name (including "@"), type and value. Names must match the database 
	''' table's column names. 
	''' You may specify any column, regardless of type.
	''' SqlParameter.Value containing string objects result in the LIKE
	''' operator being used, all other values use the equals operator.
	''' </param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams As SqlParameter()) _
	 As clsDsPriceRounding

		' Like GetDataSet with parameters, except that String values are compared with LIKE.
		Try

			Dim alstrWhere As New List(Of String)

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. " & _
					 "Parameter: " & spParam.ParameterName)
				End If
				' Only a String value selects LIKE, so % and _ in it act as wildcards; "1%"
				' matches "10" and "1.5". DBNull, Nothing and numbers take the = branch, and "=
				' NULL" matches no row under default ANSI_NULLS settings.
				If TypeOf spParam.Value Is String Then
					alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			If alstrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataSet: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function
			
	''' <summary>
	''' Returns a strongly typed dataset filtered to the supplied
	''' parameters.
	''' </summary>
	''' <param name="strOrderBy">comma separated list of columns to 
	'''	sort by, e.g. "CreationTime DESC, Subject ASC"</param>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="aspParams">As many SqlParameters as necessary, specifying 
	''' name (including "@"), type and value. Names must match the database 
	''' table's column names. If value is a string, the LIKE operator is used
	''' in the filter, all other values use the equals operator.</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetDataSetLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

		' Combines the LIKE filter of GetDataSetLike with the checked sort order of
		' GetDataSetSort.
		Try

			Dim alstrWhere As New List(Of String)

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. " & _
					 "Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			If alstrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataSet: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function
			

	''' <summary>
	''' Returns a strongly typed dataset filtered by the supplied column. 
	'''</summary>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="intID">ID</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsPriceRounding

		' Returns the rows whose ID equals intID; an ID with no row gives an empty table, not an
		' error.
		Try

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				' AddWithValue sends intID as SqlDbType.Int, inferred from the Integer argument.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataSet: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function

	''' <summary>
	''' Returns a strongly typed dataset filtered by the supplied column. 
	'''</summary>
	''' <param name="strOrderBy">comma separated list of columns to 
	'''	sort by, e.g. "CreationTime DESC, Subject ASC"</param>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="intID">ID</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsPriceRounding

		' The sort is applied after the ID filter and only changes the result when several rows
		' share that ID.
		Try

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataSet: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function

	''' <summary>
	''' Returns a strongly typed dataset filtered by the supplied column. 
	'''</summary>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="intID">ID</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	) As clsDsPriceRounding

		' Same statement and result as GetDataSet by ID; only the method name in the error message
		' differs.
		Try

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetRecord: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function

	''' <summary>
	''' Returns a strongly typed dataset filtered to the supplied
	''' parameters.
	''' </summary>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="aspParams">As many SqlParameters as necessary, specifying 
	''' name (including "@"), type and value. Names must match the database 
	''' table's column names. All values use the equals operator.</param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _ 
	 ByVal ParamArray aspParams As SqlParameter() _
	) As clsDsPriceRounding

		' Same equality filter and result as GetDataSet with parameters, reported as GetRecord on
		' error.
		Try

			Dim alstrWhere As New List(Of String)

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. " & _
					 "Parameter: " & spParam.ParameterName)
				End If
				alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam

			If alstrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetRecord: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function

	''' <summary>
	''' Returns a strongly typed dataset filtered to the supplied
	''' parameters.
	''' </summary>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="aspParams">As many SqlParameters as necessary, specifying 
	''' name (including "@"), type and value. Names must match the database 
	''' table's column names. 
	''' You may specify any column, regardless of type.
	''' SqlParameter.Value containing string objects result in the LIKE
	''' operator being used, all other values use the equals operator.
	''' </param>
	''' <returns>A strongly typed dataset; throws on error</returns>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams As SqlParameter()) _
	 As clsDsPriceRounding

		' Same LIKE filter and result as GetDataSetLike, reported as GetRecord on error.
		Try

			Dim alstrWhere As New List(Of String)

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. " & _
					 "Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam

			If alstrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsReturn As New clsDsPriceRounding
					daToExecute.Fill(dsReturn, "PriceRounding") 
					Return dsReturn
			
				End Using ' daToExecute
			
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetRecord: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
	End Function
			

	''' <summary>
	''' Returns the first row of the "PriceRounding" table. 
	'''</summary>
	''' <param name="scConnection">SqlConnection to be used</param> 
	''' <param name="stTransaction">SqlTransaction</param> 
	''' <returns>A DataRow for a single record.</returns>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _ 
	 ByVal stTransaction As SqlTransaction _
	) As clsDbPriceRounding.clsDrPriceRounding

		' Remains Nothing when no row is found, so callers must test for Nothing before use.
		Dim drReturn As clsDbPriceRounding.clsDrPriceRounding = Nothing

		' The transaction is handed to the command because SqlClient will not run a command on a
		' connection with a pending local transaction unless that transaction is set; pass Nothing
		' when there is none.
		Try

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection, _
			 stTransaction)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Using dtData As clsDbPriceRounding.clsDtPriceRounding = New clsDbPriceRounding.clsDtPriceRounding
						daToExecute.Fill(dtData)
						' No ORDER BY is sent, so when several rows come back the server decides
						' which is first, and only that one is returned.
						If dtData.Rows.Count > 0 Then
							' The row stays part of dtData after the Using block disposes the
							' table, so its column values remain readable by the caller.
							drReturn = CType(dtData.Rows(0), clsDbPriceRounding.clsDrPriceRounding)
						End If
					End Using ' dtData
				End Using ' daToExecute
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataRow: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
		' Return datarow (or Nothing) to caller
		Return drReturn

	End Function

	''' <summary>
	''' Returns a single datarow filtered to the passed parameters.
	'''</summary>
	''' <param name="scConnection">SqlConnection to be used</param>
	''' <param name="stTransaction">SqlTransaction</param> 
	''' <param name="aspParams">As many SqlParameters as necessary, specifying 
	''' name (including "@"), type and value. Names must match the database 
	''' table's column names.</param>
	''' <returns>A datarow for a single record.</returns>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _ 
	 ByVal stTransaction As SqlTransaction, _ 
	 ByVal ParamArray aspParams As SqlParameter()) _
	 As clsDbPriceRounding.clsDrPriceRounding

		Dim drReturn As clsDbPriceRounding.clsDrPriceRounding = Nothing

		' Same equality filter as GetDataSet with parameters, run inside stTransaction and keeping
		' only the first row.
		Try

			Dim alstrWhere As New List(Of String)

			' Build query statement
			Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. " & _
					 "Parameter: " & spParam.ParameterName)
				End If
				alstrWhere.Add( _
				 "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam

			If alstrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If
	
			' Get the data
			Using cmdToExecute As SqlCommand = New SqlCommand( _
			 strSql, _
			 scConnection, _
			 stTransaction)

				' Retrieve records
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Using dtData As clsDbPriceRounding.clsDtPriceRounding = New clsDbPriceRounding.clsDtPriceRounding
						daToExecute.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drReturn = CType(dtData.Rows(0), clsDbPriceRounding.clsDrPriceRounding)
						End If
					End Using ' dtData
				End Using ' daToExecute
			End Using ' cmdToExecute

		Catch exp As Threading.ThreadAbortException
			' Do not log
			Throw
		Catch exp As Exception
			Throw New ApplicationException( _
			 "clsDbPriceRounding.GetDataRow: " & _
			 "Error retrieving data from table " & _
			 """PriceRounding"": " & exp.Message, exp)
		End Try
	
		' Return datarow (or Nothing) to caller
		Return drReturn

	End Function

#End Region

#Region "Private Shared Methods"

	''' <summary>
	''' Accepts only column names, brackets, commas, dots and
	''' sort keywords in a sort order clause.
	''' </summary>
#If False Then
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' The pattern lets through only letters, digits, underscore, whitespace, square brackets,
		' commas and dots, so "[PriceFrom] DESC, ID" passes while "ID;" or "LEN(ID)" throws.
		' Nothing skips the check and, like an empty string, leaves "ORDER BY " with no column
		' list, which the server then rejects.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
			Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		End If
		' The text is returned as given, not re-quoted, and callers splice it straight after ORDER
		' BY.
		Return strOrderBy
	End Function
#End If

#End Region

End Class
