' Reads rows of the RRTouch_VersionHistory table over a connection the caller supplies, and
' returns them as a single typed row, a typed table or a typed dataset. Every method selects the
' same five columns. Some methods then add a WHERE clause built from an ID argument or from
' SqlParameter names, and some add an ORDER BY clause from caller text, before running the query
' through a SqlDataAdapter with a 15-second timeout. The parameter-driven methods take each column
' name from its parameter name, so "@Version" filters on [Version], and the Like variants switch
' to LIKE when a parameter's value is a String. Calls share no state, and most failures come back
' as an ApplicationException that wraps the original, while a thread abort passes through
' unchanged.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory

#Region " GetDataRow Methods "

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table using one or more "Like" expressions.
	'**
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_VersionHistory
		' Stays Nothing when the query returns no rows, and that is what the caller gets back in
		' that case.
		Dim drData As clsDrRRTouch_VersionHistory = Nothing
		
		Try
			Dim lstFilters As New List(Of String)
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"
			For Each apParam As SqlParameter In aspParams
				' A name without a leading '@' would not give a usable column and parameter pair,
				' so it is rejected here. Because this throw sits inside the Try, the caller
				' receives it wrapped a second time by the general catch below.
				If (Not apParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & apParam.ParameterName)
				End If
				
				' Only String values get LIKE, and no wildcards are added, so the caller puts '%'
				' or '_' into the value. For example, "@Version" with "1.%" yields "[Version] LIKE
				' @Version", while "@ID" with an Int32 value yields "[ID] = @ID". A DBNull value
				' takes the equality branch, not IS NULL.
				If (TypeOf apParam.Value Is String) Then
					' Trim removes '@' from both ends of the name to form the bracketed column
					' name, so the parameter name must match a column of the table exactly.
					lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] LIKE " & apParam.ParameterName)
				Else
					lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] = " & apParam.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE clause and the whole table is read, so this
			' method then returns whichever row comes back first.
			If (lstFilters.Count > 0) Then
				' The clauses are joined with AND, so a row must satisfy every filter, for example
				' " WHERE [Version] LIKE @Version AND [ID] = @ID".
				strSql &= " WHERE " & String.Join(" AND ", lstFilters.ToArray)
			End If

			Using cmSql As New SqlCommand(strSql, scConnection)
				' This gives 15 seconds before the command times out, half the SqlCommand default
				' of 30.
				cmSql.CommandTimeout = 15
				' ADO.NET lets a SqlParameter belong to only one command's collection at a time,
				' so callers should pass new parameter objects on each call rather than reuse
				' them.
				cmSql.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmSql)
					Using dtData As New clsDtRRTouch_VersionHistory
						' Fill opens the connection if it is closed and closes it again
						' afterwards. An already open connection is left open, so the caller keeps
						' control of its lifetime.
						daData.Fill(dtData)
						If (dtData.Rows.Count > 0) Then
							' Only the first row is returned and any further matches are dropped.
							' No ORDER BY is given, so which row comes first is up to the server.
							drData = CType(dtData.Rows(0), clsDrRRTouch_VersionHistory)
						End If
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrowing as is keeps a thread abort from being wrapped like the other failures
			' below.
			Throw

		Catch ex As Exception
			' The original exception, often a SqlException, travels as InnerException, so callers
			' checking for database errors must look there.
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return drData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table.
	'**
	Friend Shared Function GetDataRow( _
		  ByVal scConnection As SqlConnection, _
		  ByVal intID As Int32) As clsDrRRTouch_VersionHistory
		
		Dim drData As clsDrRRTouch_VersionHistory = Nothing
		
		Try
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]" & _
				" WHERE [ID] = @ID"

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				' AddWithValue infers the SQL int type from the Int32 argument.
				cmSql.Parameters.AddWithValue("@ID", intID)
				Using daData As New SqlDataAdapter(cmSql)
					Using dtData As New clsDtRRTouch_VersionHistory
						daData.Fill(dtData)
						If (dtData.Rows.Count > 0) Then
							' When no row has this ID, the method returns Nothing rather than
							' throwing.
							drData = CType(dtData.Rows(0), clsDrRRTouch_VersionHistory)
						End If
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return drData
	End Function

#End Region

#Region " GetDataTable Methods "

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table.
	'**
	Friend Shared Function GetDataTable( _
	  ByVal scConnection As SqlConnection) As clsDtRRTouch_VersionHistory

		' Assigned only inside the Try, and every failure path throws, so the Return is reached
		' only after a successful Fill.
		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					' A query with no matching rows leaves an empty table here, not Nothing.
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table and returns the data sorted the way you want.
	'**
	Friend Shared Function GetDataTableSort( _
	  ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection) As clsDtRRTouch_VersionHistory

		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			' strOrderBy is inserted into the SQL verbatim, so it must be a valid ordering list
			' such as "[Date] DESC, [ID]". An empty string leaves a dangling ORDER BY, and the
			' resulting SQL error surfaces as an ApplicationException.
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]" & _
				" ORDER BY " & strOrderBy

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table using one or more SqlParameters.
	'**
	Friend Shared Function GetDataTable( _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory

		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			Dim lstFilters As New List(Of String)
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"
			For Each apParam As SqlParameter In aspParams
				If (Not apParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & apParam.ParameterName)
				End If

				' Unlike the Like variants, every parameter becomes an equality test whatever its
				' type, so a String value must match exactly.
				lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] = " & apParam.ParameterName)
			Next
			If (lstFilters.Count > 0) Then
				strSql &= " WHERE " & String.Join(" AND ", lstFilters.ToArray)
			End If

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				cmSql.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table using one or more SqlParameters and returns the data sorted the way you want.
	'**
	Friend Shared Function GetDataTableSort( _
	  ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory

		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			Dim lstFilters As New List(Of String)
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"
			For Each apParam As SqlParameter In aspParams
				If (Not apParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & apParam.ParameterName)
				End If

				lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] = " & apParam.ParameterName)
			Next
			If (lstFilters.Count > 0) Then
				strSql &= " WHERE " & String.Join(" AND ", lstFilters.ToArray)
			End If
			' ORDER BY is appended after the optional WHERE clause because SQL requires that
			' order, and it is added even when no filters exist.
			strSql &= " ORDER BY " & strOrderBy

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				cmSql.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table using one or more "Like" expressions.
	'**
	Friend Shared Function GetDataTableLike( _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory

		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			Dim lstFilters As New List(Of String)
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"
			For Each apParam As SqlParameter In aspParams
				If (Not apParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & apParam.ParameterName)
				End If

				' Same clause rules as GetDataRowLike: a String value gives LIKE with
				' caller-supplied wildcards, and any other value gives "=".
				If (TypeOf apParam.Value Is String) Then
					lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] LIKE " & apParam.ParameterName)
				Else
					lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] = " & apParam.ParameterName)
				End If
			Next
			If (lstFilters.Count > 0) Then
				strSql &= " WHERE " & String.Join(" AND ", lstFilters.ToArray)
			End If

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				cmSql.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table using one or more "Like" expressions and returns the data sorted the way you want.
	'**
	Friend Shared Function GetDataTableLikeSort( _
	  ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory

		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			Dim lstFilters As New List(Of String)
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"
			For Each apParam As SqlParameter In aspParams
				If (Not apParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & apParam.ParameterName)
				End If

				If (TypeOf apParam.Value Is String) Then
					lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] LIKE " & apParam.ParameterName)
				Else
					lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] = " & apParam.ParameterName)
				End If
			Next
			If (lstFilters.Count > 0) Then
				strSql &= " WHERE " & String.Join(" AND ", lstFilters.ToArray)
			End If
			' The caller's sort text is appended after the filters, so the ordering applies only
			' to the rows that pass the LIKE and equality clauses.
			strSql &= " ORDER BY " & strOrderBy

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				cmSql.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table.
	'**
	Friend Shared Function GetDataTable( _
	  ByVal scConnection As SqlConnection, _
	  ByVal intID As Int32) As clsDtRRTouch_VersionHistory

		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]" & _
				" WHERE [ID] = @ID"

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				' The single @ID parameter is bound here; the returned table holds every row whose
				' ID equals intID, or none.
				cmSql.Parameters.AddWithValue("@ID", intID)
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table and returns the data sorted the way you want.
	'**
	Friend Shared Function GetDataTableSort( _
	  ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection, _
	  ByVal intID As Int32) As clsDtRRTouch_VersionHistory

		Dim dtData As clsDtRRTouch_VersionHistory

		Try
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]" & _
				" WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmSql As New SqlCommand(strSql, scConnection)
				cmSql.CommandTimeout = 15
				cmSql.Parameters.AddWithValue("@ID", intID)
				Using daData As New SqlDataAdapter(cmSql)
					dtData = New clsDtRRTouch_VersionHistory
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dtData
	End Function

#End Region

#Region " GetDataSet Methods "

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table.
	'**
	Friend Shared Function GetDataSet( _
	  ByVal scConnection As SqlConnection) As clsDsRRTouch_VersionHistory

		Dim dsData As clsDsRRTouch_VersionHistory

		Try
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"

			Using cmSql As New SqlCommand( strSql, scConnection )
				cmSql.CommandTimeout = 15
				Using daData As New SqlDataAdapter( cmSql )
					dsData = New clsDsRRTouch_VersionHistory
					' Rows go into the dataset table named "RRTouch_VersionHistory". If the
					' dataset has no table of that name, the adapter creates one.
					daData.Fill( dsData, "RRTouch_VersionHistory" )
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dsData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table and returns the data sorted the way you want.
	'**
	Friend Shared Function GetDataSetSort( _
	  ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection) As clsDsRRTouch_VersionHistory

		Dim dsData As clsDsRRTouch_VersionHistory

		Try
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]" & _
				" ORDER BY " & strOrderBy

			Using cmSql As New SqlCommand( strSql, scConnection )
				cmSql.CommandTimeout = 15
				Using daData As New SqlDataAdapter( cmSql )
					dsData = New clsDsRRTouch_VersionHistory
					daData.Fill( dsData, "RRTouch_VersionHistory" )
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dsData
	End Function

	'**
	' * Retrieve data from the "RRTouch_VersionHistory" table using one or more SqlParameters.
	'**
	Friend Shared Function GetDataSet( _
	  ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory

		Dim dsData As clsDsRRTouch_VersionHistory

		Try
			Dim lstFilters As New List(Of String)
			Dim strSql As String = "SELECT " & _
				"[ID], " & _
				"[Version], " & _
				"[Description], " & _
				"[Date], " & _
				"[DBTimeStamp] " & _
				"FROM [RRTouch_VersionHistory]"
			For Each apParam As SqlParameter In aspParams
				If (Not apParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & apParam.ParameterName)
				End If

				' Each parameter becomes an equality test on the column named after it, as in the
				' GetDataTable overload with parameters.
				lstFilters.Add("[" & apParam.ParameterName.Trim("@"c) & "] = " & apParam.ParameterName)
			Next
			If (lstFilters.Count > 0) Then
				strSql &= " WHERE " & String.Join(" AND ", lstFilters.ToArray)
			End If

			Using cmSql As New SqlCommand( strSql, scConnection )
				cmSql.CommandTimeout = 15
				' The same parameter objects that produced the WHERE text are bound here, so the
				' names in the SQL and in the collection always agree.
				cmSql.Parameters.AddRange( aspParams )
				Using daData As New SqlDataAdapter( cmSql )
					dsData = New clsDsRRTouch_VersionHistory
					daData.Fill( dsData, "RRTouch_VersionHistory" )
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)

		End Try

		Return dsData
	End Function

#End Region


End Class
