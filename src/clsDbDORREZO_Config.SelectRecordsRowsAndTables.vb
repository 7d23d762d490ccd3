Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbDORREZO_Config

#Region "Record Retrieval Methods"

#Region "GetRecord Methods"

#Region "GetRecord Method 1"

	''' <summary>
	''' Gets one untyped <c>DataSet</c> containing the requested record from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="aspParams">An optional array of parameters by which to filter the selection query.</param>
	''' <returns>Untyped <c>DataSet</c> object containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					' This throw happens inside the Try, so the caller receives it wrapped a
					' second time by the generic catch, prefixed with the "Error retrieving data"
					' text.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The parameter name doubles as the column name, so "@Value" yields "[Value] =
				' @Value". Trim strips every leading and trailing '@', so "@@Data" also maps to
				' [Data]. A name that matches no column in DORREZO_Config fails on the server and
				' surfaces through the wrapping catch below.
				asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' An empty parameter array adds no WHERE clause, so every row in DORREZO_Config is
			' returned. Several parameters are combined with AND, so a row must satisfy all of
			' them.
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If

			' No transaction is passed here. If the connection has a pending local transaction,
			' SqlCommand refuses to execute, so callers inside a transaction must use the
			' overloads that take stTransaction.
			Using scmSelect As New SqlCommand(strSqlSelect, scConnection)

				' This is the command timeout for each query, separate from any connection
				' timeout.
				scmSelect.CommandTimeout = 15
				' These are the caller's own SqlParameter objects, not copies. ADO.NET lets a
				' SqlParameter belong to only one parameter collection at a time, so the same
				' instances cannot be passed straight into a second call.
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					' The data set is created only after the command and adapter exist. Any
					' failure reaches the catch, so a partly filled data set is never returned.
					GetRecord = New clsDsDORREZO_Config
					' Fill writes into the table named "DORREZO_Config" in the data set. A different
					' name here would make Fill add a separate table instead of loading the
					' existing one. Fill opens a closed connection and closes it again afterwards,
					' while an already open connection is left open.
					sdaSelect.Fill(GetRecord, "DORREZO_Config")
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException. Only its message text is copied
			' into the new message.
			Throw New ApplicationException("clsDbDORREZO_Config.GetRecord: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetRecordLike Method 1"

	''' <summary>
	''' Gets one untyped <c>DataSet</c> containing the requested record from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="aspParams">An optional array of parameters by which to filter the selection query.</param>
	''' <returns>Untyped <c>DataSet</c> object containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only String values get LIKE, and no wildcards are added here, so a caller
				' wanting a prefix match passes a value such as "Sync%". Any other value type,
				' including numbers, falls back to "=".
				If TypeOf spParam.Value Is String Then
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection)

				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					GetRecordLike = New clsDsDORREZO_Config
					sdaSelect.Fill(GetRecordLike, "DORREZO_Config")
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetRecord: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#End Region

#Region "GetDataRow Methods"

#Region "GetDataRow Method 1"

	''' <summary>
	''' Gets one <c>clsDrDORREZO_Config</c> object from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <returns><c>clsDrDORREZO_Config</c> object (or <c>Nothing</c>) containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrDORREZO_Config
		' The function starts as Nothing so that a query returning no rows yields Nothing.
		GetDataRow = Nothing

		Try
			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					' The returned row still belongs to this table after the Using block ends, and
					' disposing the table does not clear its rows.
					Using dtSelect As New clsDtDORREZO_Config
						sdaSelect.Fill(dtSelect)
						' An empty result leaves the function returning Nothing rather than
						' throwing, so callers must check for Nothing.
						If dtSelect.Rows.Count > 0 Then
							' With no ORDER BY, the server decides which row comes first. When
							' several rows match, or when no filter is given at all, the row
							' returned is not fixed.
							GetDataRow = DirectCast(dtSelect.Rows(0), clsDrDORREZO_Config)
						End If
					End Using
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataRow Method 2"

	''' <summary>
	''' Gets one <c>clsDrDORREZO_Config</c> object from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <param name="aspParams">An array of parameters by which to filter the selection query.</param>
	''' <returns><c>clsDrDORREZO_Config</c> object (or <c>Nothing</c>) containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Config
		' The function starts as Nothing so that no match yields Nothing. Calling this overload
		' with no parameters behaves like the two-argument overload and returns the first row of
		' the whole table.
		GetDataRow = Nothing

		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15
				' A transaction passed in must belong to scConnection. Nothing passes when the
				' connection has no pending transaction.
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Using dtSelect As New clsDtDORREZO_Config
						sdaSelect.Fill(dtSelect)
						' When several rows satisfy the equality filters, only the first row the
						' server sends back is returned.
						If dtSelect.Rows.Count > 0 Then
							GetDataRow = DirectCast(dtSelect.Rows(0), clsDrDORREZO_Config)
						End If
					End Using
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataRowLike Method 1"

	''' <summary>
	''' Gets one <c>clsDrDORREZO_Config</c> object from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <param name="aspParams">An array of parameters by which to filter the selection query.</param>
	''' <returns><c>clsDrDORREZO_Config</c> object (or <c>Nothing</c>) containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Config
		GetDataRowLike = Nothing

		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only String values are compared with LIKE, and the caller supplies any
				' wildcards. Other value types use "=".
				If TypeOf spParam.Value Is String Then
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Using dtSelect As New clsDtDORREZO_Config
						sdaSelect.Fill(dtSelect)
						' LIKE patterns can match many rows, and only the first row the server
						' sends back is kept.
						If dtSelect.Rows.Count > 0 Then
							GetDataRowLike = DirectCast(dtSelect.Rows(0), clsDrDORREZO_Config)
						End If
					End Using
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataRow Method 3"

	''' <summary>
	''' Gets one <c>clsDrDORREZO_Config</c> object from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <param name="intID">The <c>ID</c> of the record to retrieve.</param>
	''' <returns><c>clsDrDORREZO_Config</c> object (or <c>Nothing</c>) containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDrDORREZO_Config
		GetDataRow = Nothing

		Try
			' ID is the only filter in this overload, so at most the rows with that ID come back,
			' and the first of them is returned.
			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15
				' AddWithValue infers the parameter type from the Int32 argument, so @ID is sent
				' as an int.
				scmSelect.Parameters.AddWithValue("@ID", intID)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Using dtSelect As New clsDtDORREZO_Config
						sdaSelect.Fill(dtSelect)
						If dtSelect.Rows.Count > 0 Then
							GetDataRow = DirectCast(dtSelect.Rows(0), clsDrDORREZO_Config)
						End If
					End Using
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#End Region

#Region "GetDataTable Methods"

#Region "GetDataTable Method 1"

	''' <summary>
	''' Gets one <c>clsDtDORREZO_Config</c> object containing all records from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <returns><c>clsDtDORREZO_Config</c> object containing all columns and rows from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtDORREZO_Config
		Try
			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					' The typed table receives the rows by column name, so the SELECT list must
					' keep the names ID, Value and Data.
					GetDataTable = New clsDtDORREZO_Config
					sdaSelect.Fill(GetDataTable)
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataTableSort Method 1"

	''' <summary>
	''' Gets one <c>clsDtDORREZO_Config</c> object containing all records from the <c>DORREZO_Config</c> table, ordered by the specified SQL clause.
	''' </summary>
	''' <param name="strOrderBy">A SQL <c>ORDER BY</c> clause.</param>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <returns><c>clsDtDORREZO_Config</c> object containing all columns and rows from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks><para>Command timeout is set to 15 seconds.</para><para>The 'ORDER BY' keywords are included.  E.g. <c>ORDER BY [FieldName] ASC</c></para></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtDORREZO_Config
		Try
			' strOrderBy follows the keywords ORDER BY as given, for example "[Value] ASC". An
			' empty string leaves a bare ORDER BY, which the server rejects.
			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					GetDataTableSort = New clsDtDORREZO_Config
					sdaSelect.Fill(GetDataTableSort)
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataTable Method 2"

	''' <summary>
	''' Gets one <c>clsDtDORREZO_Config</c> object containing matching records from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <param name="aspParams">An array of parameters by which to filter the selection query.</param>
	''' <returns><c>clsDtDORREZO_Config</c> object containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					GetDataTable = New clsDtDORREZO_Config
					sdaSelect.Fill(GetDataTable)
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataTableSort Method 2"

	''' <summary>
	''' Gets one <c>clsDtDORREZO_Config</c> object containing matching records from the <c>DORREZO_Config</c> table, ordered by the specified SQL clause.
	''' </summary>
	''' <param name="strOrderBy">A SQL <c>ORDER BY</c> clause.</param>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <param name="aspParams">An array of parameters by which to filter the selection query.</param>
	''' <returns><c>clsDtDORREZO_Config</c> object containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks><para>Command timeout is set to 15 seconds.</para><para>The 'ORDER BY' keywords are included.  E.g. <c>ORDER BY [FieldName] ASC</c></para></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If
			' ORDER BY must follow the WHERE clause, so this append stays after the filter is
			' built. strOrderBy is placed verbatim after the keywords: "[ID] DESC" gives "...
			' ORDER BY [ID] DESC".
			strSqlSelect &= " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					GetDataTableSort = New clsDtDORREZO_Config
					sdaSelect.Fill(GetDataTableSort)
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataTableLike Method 1"

	''' <summary>
	''' Gets one <c>clsDtDORREZO_Config</c> object containing matching records from the <c>DORREZO_Config</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <param name="aspParams">An array of parameters by which to filter the selection query.</param>
	''' <returns><c>clsDtDORREZO_Config</c> object containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks>Command timeout is set to 15 seconds.</remarks>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' String values use LIKE with the caller's own wildcards. A value without
				' wildcards matches like "=", except for LIKE's own pattern characters.
				If TypeOf spParam.Value Is String Then
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					GetDataTableLike = New clsDtDORREZO_Config
					sdaSelect.Fill(GetDataTableLike)
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataTableLikeSort Method 1"

	''' <summary>
	''' Gets one <c>clsDtDORREZO_Config</c> object containing matching records from the <c>DORREZO_Config</c> table, ordered by the specified SQL clause.
	''' </summary>
	''' <param name="strOrderBy">A SQL <c>ORDER BY</c> clause.</param>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used (or <c>Nothing</c>).</param>
	''' <param name="aspParams">An array of parameters by which to filter the selection query.</param>
	''' <returns><c>clsDtDORREZO_Config</c> object containing all columns from the <c>DORREZO_Config</c> table.</returns>
	''' <remarks><para>Command timeout is set to 15 seconds.</para><para>The 'ORDER BY' keywords are included.  E.g. <c>ORDER BY [FieldName] ASC</c></para></remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
		Try
			Dim asColumns As New List(Of String)

			Dim strSqlSelect As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only String values are compared with LIKE. Any other value type uses "=".
				If TypeOf spParam.Value Is String Then
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asColumns.Count > 0 Then
				strSqlSelect &= " WHERE " & Join(asColumns.ToArray, " AND ")
			End If
			' The sort clause is appended after the filter, and strOrderBy supplies only the
			' columns and direction, without the ORDER BY keywords.
			strSqlSelect &= " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)

				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaSelect As New SqlDataAdapter(scmSelect)
					GetDataTableLikeSort = New clsDtDORREZO_Config
					sdaSelect.Fill(GetDataTableLikeSort)
				End Using

			End Using

		Catch tex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#End Region

#End Region

End Class
