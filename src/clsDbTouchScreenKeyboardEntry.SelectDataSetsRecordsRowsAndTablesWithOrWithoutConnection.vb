Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry

	#Region " Retrieve data "

	''' <summary>
	''' Unlike GetDataTableSort, this returns only the rows whose ID equals intID, sorted by
	''' strOrderBy. strOrderBy is appended verbatim after ORDER BY, so it must be a non-empty column
	''' list valid for this table, or the query fails.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTouchScreenKeyboardEntry

		' Purpose : 	Retrieve data from the "TouchScreenKeyboardEntry" table.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	strOrderBy - An SQL ORDER BY clause, e.g. "OrderField ASC".
		' Returns : 	Strongly typed DataSet. See related class clsDsTouchScreenKeyboardEntry.

		Dim strSQL As String
		Dim scConnection As SqlConnection
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dsData As clsDsTouchScreenKeyboardEntry

		' Any failure other than a thread abort reaches the caller as an ApplicationException with
		' the original error as InnerException. This includes a timeout after the 15 seconds set
		' below.
		Try
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			scConnection = New SqlConnection(Settings.RmsConnectionString)
			Using scConnection
				scConnection.Open()
				scCommand = New SqlCommand(strSQL, scConnection)
				Using scCommand
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					sdaAdapter = New SqlDataAdapter(scCommand)
					Using sdaAdapter
						dsData = New clsDsTouchScreenKeyboardEntry

						' The source table name must match the typed data set's table name so rows
						' land in that typed table rather than in a new untyped one.
						sdaAdapter.Fill(dsData, "TouchScreenKeyboardEntry")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch x As System.Threading.ThreadAbortException
			' Rethrown as it is so the abort is not wrapped into an ApplicationException by the
			' general handler below.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return dsData

	End Function

	''' <summary>
	''' Opens and closes its own connection. When no row has this ID, the data set's table is empty;
	''' the data set itself is still returned.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTouchScreenKeyboardEntry

		' Purpose : 	Retrieve records from the "TouchScreenKeyboardEntry" table.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Returns : 	A strongly typed DataSet. See related class clsDsTouchScreenKeyboardEntry.

		Dim strSQL As String
		Dim scConnection As SqlConnection
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dsData As clsDsTouchScreenKeyboardEntry

		Try
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID"
			scConnection = New SqlConnection(Settings.RmsConnectionString)
			Using scConnection
				scConnection.Open()
				scCommand = New SqlCommand(strSQL, scConnection)
				Using scCommand
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					sdaAdapter = New SqlDataAdapter(scCommand)
					Using sdaAdapter
						dsData = New clsDsTouchScreenKeyboardEntry

						sdaAdapter.Fill(dsData, "TouchScreenKeyboardEntry")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetRecord: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return dsData

	End Function

	''' <summary>
	''' Each parameter name doubles as a column name. With no parameters there is no WHERE clause
	''' and every row is returned.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboardEntry

		' Purpose : 	Retrieve records from the "TouchScreenKeyboardEntry" table using the given WHERE clause.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	ParamArray of SqlParameter objects.
		' Returns : 	A strongly typed DataSet. See related class clsDsTouchScreenKeyboardEntry.
		' Notes   :	The clauses are combined with an AND operator.

		Dim listWhere As List(Of String)
		Dim prmThis As SqlParameter
		Dim strSQL As String
		Dim scConnection As SqlConnection
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dsData As clsDsTouchScreenKeyboardEntry

		Try
			' Add the WHERE clause
			listWhere = New List(Of String)
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			' This check sits inside the Try, so its ApplicationException is caught by the general
			' handler and wrapped again with the method prefix.
			For Each prmThis In aspParams
				If Not prmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmThis.ParameterName)
				End If
				' For example "@KeyCode" gives "[KeyCode] = @KeyCode". Trim removes '@' from both
				' ends of the name.
				listWhere.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
			Next

			If listWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			scConnection = New SqlConnection(Settings.RmsConnectionString)
			Using scConnection
				scConnection.Open()
				scCommand = New SqlCommand(strSQL, scConnection)
				Using scCommand
					scCommand.CommandTimeout = 15
					' The caller's own parameter objects are attached to this command. A
					' SqlParameter can belong to only one parameter collection, so each call needs
					' its own parameter objects.
					scCommand.Parameters.AddRange(aspParams)

					sdaAdapter = New SqlDataAdapter(scCommand)
					Using sdaAdapter
						dsData = New clsDsTouchScreenKeyboardEntry

						sdaAdapter.Fill(dsData, "TouchScreenKeyboardEntry")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetRecord: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return dsData

	End Function

	''' <summary>
	''' Same as the ParamArray GetRecord, except string values are compared with LIKE. The caller
	''' must put any '%' or '_' wildcards into the value.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboardEntry

		' Purpose : 	Retrieve records from the "TouchScreenKeyboardEntry" table using the given WHERE clause.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	ParamArray of SqlParameter objects that represent the WHERE clauses to be used
		' Returns : 	A strongly typed DataSet. See related class clsDsTouchScreenKeyboardEntry.
		' Note    : 	SQL using wildcard '%' to allow string comparisions.
		'				For string SqlParameter objects only.  All other types will use an explicit equals.

		Dim listWhere As List(Of String)
		Dim prmThis As SqlParameter
		Dim strSQL As String
		Dim scConnection As SqlConnection
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dsData As clsDsTouchScreenKeyboardEntry

		Try
			' Add the WHERE clause
			listWhere = New List(Of String)
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each prmThis In aspParams
				If Not prmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmThis.ParameterName)
				End If
				' Nothing and DBNull.Value are not String, so they get "=". Under the default
				' ANSI_NULLS setting "= NULL" matches no row.
				If TypeOf prmThis.Value Is String Then
					' For example "@Caption" with value "Pay%" gives "[Caption] LIKE @Caption" and
					' matches captions starting with Pay. A value without wildcards matches like
					' an equality test.
					listWhere.Add("[" & prmThis.ParameterName.Trim("@"c) & "] LIKE " & prmThis.ParameterName)
				Else
					listWhere.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
				End If
			Next

			If listWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			scConnection = New SqlConnection(Settings.RmsConnectionString)
			Using scConnection
				scConnection.Open()
				scCommand = New SqlCommand(strSQL, scConnection)
				Using scCommand
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					sdaAdapter = New SqlDataAdapter(scCommand)
					Using sdaAdapter
						dsData = New clsDsTouchScreenKeyboardEntry

						sdaAdapter.Fill(dsData, "TouchScreenKeyboardEntry")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetRecord: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return dsData

	End Function

	' Shared DataRow functions

	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTouchScreenKeyboardEntry

		' Purpose: 	Retrieve a single row from the "TouchScreenKeyboardEntry" table.
		'				Use to initialise a new row.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	The SqlConnection to be used.
		' Returns :	clsDrTouchScreenKeyboardEntry

		Dim strSQL As String
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dtData As clsDtTouchScreenKeyboardEntry
		Dim drData As clsDrTouchScreenKeyboardEntry = Nothing

		Try
			' There is no WHERE or ORDER BY, so the row returned is whichever the server sends
			' first. Returns Nothing when the table is empty.
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			' The connection stays owned by the caller and is not closed or disposed here. Fill
			' opens a closed connection and closes it again afterwards.
			scCommand = New SqlCommand(strSQL, scConnection)
			Using scCommand
				scCommand.CommandTimeout = 15
				sdaAdapter = New SqlDataAdapter(scCommand)
				Using sdaAdapter
					dtData = New clsDtTouchScreenKeyboardEntry
					Using dtData
						sdaAdapter.Fill(dtData)
						' Only the first row is kept. Any further rows are dropped.
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' With no parameters this behaves like the single-argument GetDataRow. Returns Nothing when
	''' nothing matches.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) As clsDrTouchScreenKeyboardEntry

		' Purpose: 	Retrieve a single row from the "TouchScreenKeyboardEntry" table.
		'				Use to initialise a new row.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	The SqlConnection to be used and an array of zero or more primary key parameters
		' Returns :	clsDrTouchScreenKeyboardEntry

		Dim WhereList As List(Of String)
		Dim strSQL As String
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dtData As clsDtTouchScreenKeyboardEntry
		Dim drData As clsDrTouchScreenKeyboardEntry = Nothing
		Dim thisParam As SqlParameter

		Try
			WhereList = New List(Of String)
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"

			For Each thisParam In aspParams
				If Not thisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & thisParam.ParameterName)
				End If
				WhereList.Add("[" & thisParam.ParameterName.Trim("@"c) & "] = " & thisParam.ParameterName)
			Next
			' Assemble the WHERE clause if parameters are specified.
			' Use the full ParamArray because needs to stay in the same order as the ParamArray
			If WhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(WhereList.ToArray, " AND ")
			End If

			scCommand = New SqlCommand(strSQL, scConnection)
			Using scCommand
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scCommand)
				Using sdaAdapter
					dtData = New clsDtTouchScreenKeyboardEntry
					Using dtData
						sdaAdapter.Fill(dtData)
						' If several rows match, only the first is returned. Without an ORDER BY,
						' which one that is is not fixed.
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' String values are compared with LIKE and other values with "=". The caller supplies any
	''' wildcards in the value. Returns Nothing when nothing matches.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) As clsDrTouchScreenKeyboardEntry

		' Purpose: 	Retrieve a single row from the "TouchScreenKeyboardEntry" table.
		'				Use to initialise a new row.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	The SqlConnection to be used and an array of zero or more primary key parameters
		' Returns :	clsDrTouchScreenKeyboardEntry

		Dim WhereList As List(Of String)
		Dim strSQL As String
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dtData As clsDtTouchScreenKeyboardEntry
		Dim drData As clsDrTouchScreenKeyboardEntry = Nothing
		Dim thisParam As SqlParameter

		Try
			WhereList = New List(Of String)
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"

			For Each thisParam In aspParams
				If Not thisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & thisParam.ParameterName)
				End If
				' Nothing and DBNull.Value are not String and fall through to "=", which matches
				' no row against NULL under the default ANSI_NULLS setting.
				If TypeOf thisParam.Value Is String Then
					WhereList.Add("[" & thisParam.ParameterName.Trim("@"c) & "] LIKE " & thisParam.ParameterName)
				Else
					WhereList.Add("[" & thisParam.ParameterName.Trim("@"c) & "] = " & thisParam.ParameterName)
				End If


			Next
			' Assemble the WHERE clause if parameters are specified.
			' Use the full ParamArray because needs to stay in the same order as the ParamArray
			If WhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(WhereList.ToArray, " AND ")
			End If

			scCommand = New SqlCommand(strSQL, scConnection)
			Using scCommand
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scCommand)
				Using sdaAdapter
					dtData = New clsDtTouchScreenKeyboardEntry
					Using dtData
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Returns Nothing when no row has this ID. The connection is left as the caller passed it.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
				ByVal intID As Integer) As clsDrTouchScreenKeyboardEntry

		' Purpose: 	Retrieve a single row from the "TouchScreenKeyboardEntry" table.
		'				Use to initialise a new row.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	The SqlConnection to be used and the table's primary key fields.
		' Returns :	clsDrTouchScreenKeyboardEntry

		Dim strSQL As String
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dtData As clsDtTouchScreenKeyboardEntry
		Dim drData As clsDrTouchScreenKeyboardEntry = Nothing

		Try
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID"
			scCommand = New SqlCommand(strSQL, scConnection)
			Using scCommand
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				sdaAdapter = New SqlDataAdapter(scCommand)
				Using sdaAdapter
					dtData = New clsDtTouchScreenKeyboardEntry
					Using dtData
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	' Shared DataTable functions

	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTouchScreenKeyboardEntry

		' Purpose: 	Retrieves records from the "TouchScreenKeyboardEntry" table
		'				Use this overload for multi-row tables when used within a transation.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	The SqlConnection to be used.
		' Note    : 	This overload should only be used with tables that retrieve multiple rows. It should not be used
		'				for tables that return a single row (except where appropriate). Use the GetDataRow overload for that purpose.

		Dim strSQL As String
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dtData As clsDtTouchScreenKeyboardEntry

		Try
			' Returns every row of the table. An empty table gives an empty typed table, never
			' Nothing.
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"

			scCommand = New SqlCommand(strSQL, scConnection)
			Using scCommand
				scCommand.CommandTimeout = 15

				sdaAdapter = New SqlDataAdapter(scCommand)
				Using sdaAdapter
					dtData = New clsDtTouchScreenKeyboardEntry
					' Fill maps result columns onto the typed table by name, so the SELECT list
					' must keep the typed table's column names.
					sdaAdapter.Fill(dtData)
				End Using
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' No filter is applied. strOrderBy is appended verbatim after ORDER BY and must be a non-empty
	''' column list valid for this table, or the query fails.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTouchScreenKeyboardEntry

		' Purpose: 	Retrieves records from the "TouchScreenKeyboardEntry" table for the specified ORDER BY
		'				Use this overload for multi-row tables when used within a transation.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	strOrderBy - An SQL ORDER BY clause, e.g. "OrderField ASC".
		'				scConnection - The SqlConnection to be used.
		' Note    : 	This overload should only be used with tables that retrieve multiple rows. It should not be used
		'				for tables that return a single row (except where appropriate). Use the GetDataRow overload for that purpose.

		Dim strSQL As String
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dtData As clsDtTouchScreenKeyboardEntry

		Try
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] ORDER BY " & strOrderBy
			scCommand = New SqlCommand(strSQL, scConnection)
			Using scCommand
				scCommand.CommandTimeout = 15

				sdaAdapter = New SqlDataAdapter(scCommand)
				Using sdaAdapter
					dtData = New clsDtTouchScreenKeyboardEntry
					sdaAdapter.Fill(dtData)
				End Using
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) As clsDtTouchScreenKeyboardEntry

		' Purpose: 	Retrieves records from the "TouchScreenKeyboardEntry" table
		'				Use this overload for multi-row tables when used within a transation.
		'				WARNING: May throw a ThreadAbortException. If this occurs, reset the thread.
		' Inputs  : 	The SqlConnection to be used.
		' Note    : 	This overload should only be used with tables that retrieve multiple rows. It should not be used
		'				for tables that return a single row (except where appropriate). Use the GetDataRow overload for that purpose.

		Dim WhereList As List(Of String)
		Dim strSQL As String
		Dim scCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter
		Dim dtData As clsDtTouchScreenKeyboardEntry
		Dim thisParam As SqlParameter

		Try
			WhereList = New List(Of String)
			strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"

			For Each thisParam In aspParams
				If Not thisParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & thisParam.ParameterName)
				End If
				WhereList.Add("[" & thisParam.ParameterName.Trim("@"c) & "] = " & thisParam.ParameterName)
			Next
			' Assemble the WHERE clause if parameters are specified.
			' Use the full ParamArray because needs to stay in the same order as the ParamArray
			If WhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(WhereList.ToArray, " AND ")
			End If

			scCommand = New SqlCommand(strSQL, scConnection)
			Using scCommand
				scCommand.CommandTimeout = 15

				' These parameter objects become attached to this command, so a later call needs
				' new SqlParameter instances.
				scCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scCommand)
				Using sdaAdapter
					dtData = New clsDtTouchScreenKeyboardEntry
					sdaAdapter.Fill(dtData)
				End Using
			End Using
		Catch x As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	#End Region

End Class
