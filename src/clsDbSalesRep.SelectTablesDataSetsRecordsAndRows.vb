Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSalesRep

	#Region " GetDataTable "
	''' <summary>
	''' Fills and returns a strongly-typed DataTable with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <param name="intID">Criterion: column [ID] = intID</param>
	''' <returns>A strongly-typed DataTable containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Int32 _
			) As clsDtSalesRep

		Try
			Const strSQLBase As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

			Dim strSQL As String

			' strOrderBy is spliced into the SQL text rather than sent as a parameter, which is
			' why it goes through CheckOrderBy first. For example, "[Name]" gives "... WHERE [ID]
			' = @ID ORDER BY [Name]".
			strSQL = strSQLBase & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & CheckOrderBy(strOrderBy))

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				' Fifteen seconds per command, half of the SqlCommand default of 30.
				cmSelect.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Int32 argument.
				cmSelect.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dtData As New clsDtSalesRep
					' Fill opens the connection if it is closed and closes it again afterwards; an
					' already open connection is left open.
					daAdapter.Fill(dtData)

					' Returning inside Using still disposes the adapter and command. The filled
					' table does not depend on them and stays usable.
					Return dtData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' ThreadAbortException is caught first and rethrown as is, so the general handler
			' below does not wrap it. The runtime would raise it again at the end of the Catch
			' anyway.
			Throw
		Catch ex As Exception
			' The inner exception keeps the original SqlException and its stack trace. The message
			' prefix names the method and table for logs.
			Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	#End Region

	#Region " GetDataSet "

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsSalesRep

		Try
			Const strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep
					' Rows go into the typed set's "SalesRep" table. Under any other name, Fill
					' would add a new untyped table instead.
					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsSalesRep

		Try
			Const strSQLBase As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

			Dim strSQL As String

			strSQL = strSQLBase & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & CheckOrderBy(strOrderBy))

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep
					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSalesRep
		Try
			Dim lsCriteria As New List(Of String)
			Dim strSQLBase As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				' A name without the leading "@" is rejected here, before any SQL is built or
				' sent. The throw is caught below and wrapped like a database error.
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException( _
								"Parameter name missing leading '@'. " & _
								"Parameter: " & spParam.ParameterName)

				' The parameter name doubles as the column name, so "@StoreID" becomes "[StoreID]
				' = @StoreID". Each name must match a SalesRep column exactly apart from the "@"
				' prefix. Trim also strips any trailing "@".
				lsCriteria.Add( _
						"[" & spParam.ParameterName.Trim("@"c) & "]" & _
						" = " & _
						spParam.ParameterName)
			Next spParam

			' With no parameters there is no WHERE clause and every row in SalesRep is returned.
			' Two criteria are joined as "[StoreID] = @StoreID AND [Number] = @Number".
			If lsCriteria.Count > 0 Then _
					strSQLBase &= " WHERE " & Join(lsCriteria.ToArray, " AND ")

			Using cmSelect As New SqlCommand(strSQLBase, scConnection)
				cmSelect.CommandTimeout = 15
				' The caller's SqlParameter instances are added as they are. ADO.NET allows a
				' parameter in only one SqlParameterCollection at a time, so these instances
				' cannot be passed to another command while this one holds them.
				cmSelect.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep

					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsSalesRep
		Try
			Dim lsCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException( _
								"Parameter name missing leading '@'. " & _
								"Parameter: " & spParam.ParameterName)

				lsCriteria.Add( _
						"[" & spParam.ParameterName.Trim("@"c) & "]" & _
						" = " & _
						spParam.ParameterName)
			Next spParam

			If lsCriteria.Count > 0 Then _
					strSQL &= " WHERE " & Join(lsCriteria.ToArray, " AND ")

			' ORDER BY is appended after the optional WHERE, the order SQL Server requires.
			If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep

					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSalesRep
		Try
			Dim lsCriteria As New List(Of String)
			Dim strSQLBase As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException( _
								"Parameter name missing leading '@'. " & _
								"Parameter: " & spParam.ParameterName)

				' Only String values get LIKE, so the caller supplies any % or _ wildcards; a
				' string with no wildcards matches only that text. Numbers, dates, DBNull and
				' Nothing values fall through to "=".
				If TypeOf spParam.Value Is String Then
					lsCriteria.Add( _
							"[" & spParam.ParameterName.Trim("@"c) & "]" & _
							" LIKE " & _
							spParam.ParameterName)
				Else
					lsCriteria.Add( _
							"[" & spParam.ParameterName.Trim("@"c) & "]" & _
							" = " & _
							spParam.ParameterName)
				End If

			Next spParam

			' Equality and LIKE criteria can mix. "@Name" = "J%" with "@StoreID" = 2 gives "[Name]
			' LIKE @Name AND [StoreID] = @StoreID".
			If lsCriteria.Count > 0 Then _
					strSQLBase &= " WHERE " & Join(lsCriteria.ToArray, " AND ")

			Using cmSelect As New SqlCommand(strSQLBase, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep

					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSetLikeSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsSalesRep
		Try
			Dim lsCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException( _
								"Parameter name missing leading '@'. " & _
								"Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					lsCriteria.Add( _
							"[" & spParam.ParameterName.Trim("@"c) & "]" & _
							" LIKE " & _
							spParam.ParameterName)
				Else
					lsCriteria.Add( _
							"[" & spParam.ParameterName.Trim("@"c) & "]" & _
							" = " & _
							spParam.ParameterName)
				End If

			Next spParam

			If lsCriteria.Count > 0 Then _
					strSQL &= " WHERE " & Join(lsCriteria.ToArray, " AND ")

			If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep

					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <param name="intID">Criterion: column [ID] = intID</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsSalesRep

		Try
			Const strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep
					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <param name="intID">Criterion: column [ID] = intID</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Int32 _
			) As clsDsSalesRep

		Try
			Const strSQLBase As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

			Dim strSQL As String

			strSQL = strSQLBase & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & CheckOrderBy(strOrderBy))

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep
					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	#End Region


	#Region " GetRecord "

	''' <summary>
	''' Fills a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsSalesRep

		Try
			Const strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep
					daAdapter.Fill(dsData, "SalesRep")

					' The result is a whole DataSet, not a single row. An ID with no match gives
					' an empty SalesRep table rather than Nothing.
					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetRecord: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSalesRep
		Try
			Dim lsCriteria As New List(Of String)
			Dim strSQLBase As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException( _
								"Parameter name missing leading '@'. " & _
								"Parameter: " & spParam.ParameterName)

				lsCriteria.Add( _
						"[" & spParam.ParameterName.Trim("@"c) & "]" & _
						" = " & _
						spParam.ParameterName)
			Next spParam

			' As in GetDataSet, passing no parameters returns every row.
			If lsCriteria.Count > 0 Then _
					strSQLBase &= " WHERE " & Join(lsCriteria.ToArray, " AND ")

			Using cmSelect As New SqlCommand(strSQLBase, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep

					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetRecord: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills a strongly-typed DataSet with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <returns>A strongly-typed DataSet containing data from table "SalesRep".</returns>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSalesRep
		Try
			Dim lsCriteria As New List(Of String)
			Dim strSQLBase As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
						Throw New ApplicationException( _
								"Parameter name missing leading '@'. " & _
								"Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					lsCriteria.Add( _
							"[" & spParam.ParameterName.Trim("@"c) & "]" & _
							" LIKE " & _
							spParam.ParameterName)
				Else
					lsCriteria.Add( _
							"[" & spParam.ParameterName.Trim("@"c) & "]" & _
							" = " & _
							spParam.ParameterName)
				End If

			Next spParam

			If lsCriteria.Count > 0 Then _
					strSQLBase &= " WHERE " & Join(lsCriteria.ToArray, " AND ")

			Using cmSelect As New SqlCommand(strSQLBase, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Dim dsData As New clsDsSalesRep

					daAdapter.Fill(dsData, "SalesRep")

					Return dsData
				End Using      ' daAdapter
			End Using      ' cmSelect

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetRecord: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

	End Function

	#End Region

	#Region " GetDataRow "

	''' <summary>
	''' Fills a strongly-typed DataRow with data from table "SalesRep".
	''' </summary>
	''' <param name="scConnection">A valid, open SqlConnection.</param>
	''' <param name="stTransaction">A valid SqlTransaction or Nothing (VB) / null (C#).
	''' </param>
	''' <returns>A strongly-typed DataRow containing data from table "SalesRep"
	''' or Nothing (VB) / null (C#) if no record found.</returns>
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction _
			) As clsDrSalesRep

		Dim drData As clsDrSalesRep = Nothing

		Try
			Const strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

			' Passing stTransaction enlists the select in the caller's transaction. If the
			' connection has a pending local transaction, SqlCommand refuses to run without it;
			' Nothing is accepted when none is open.
			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmSelect)
					Using dt As New clsDtSalesRep
						daAdapter.Fill(dt)

						' An empty table leaves drData as Nothing. With no WHERE or ORDER BY, the
						' row kept is whichever one SQL Server returns first, and the rest are
						' discarded.
						If dt.Rows.Count > 0 Then
							drData = CType(dt.Rows(0), clsDrSalesRep)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSalesRep.GetDataRow: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
		End Try

		' Reached only when no exception was thrown; callers must test the result for Nothing.
		Return drData

	End Function

	#End Region

	''' <summary>
	''' Accepts only column names, brackets, dots, commas and spaces (with ASC / DESC) in an ORDER BY clause.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' Nothing skips the check and is returned unchanged. Only word characters (letters,
		' digits, underscore), square brackets, dots, whitespace and commas pass. So "[Name] DESC,
		' [StoreID]" is accepted, while anything containing a quote, semicolon, dash or
		' parenthesis throws. An empty string also matches, because the pattern allows zero
		' characters.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
			' Callers invoke this inside their Try blocks, so this ArgumentException reaches them
			' wrapped in an ApplicationException, with itself as the inner exception.
			Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		Return strOrderBy
	End Function

End Class
