Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNetDisplayURL

#Region " GetData Functions (Single DataRow) "

#Region " GetDataRow "

	''' <summary>
	''' Returns the first matching row, or Nothing when no row has this ID. If more than one row
	''' matched, only the first would be used.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrNetDisplayURL

		' Stays Nothing unless the query returns at least one row.
		Dim drRow As clsDrNetDisplayURL = Nothing

		Try

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL] " & _
				"WHERE [ID] = @ID"

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				' A query still running after 15 seconds raises a SqlException, which the general
				' handler wraps.
				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddWithValue("@ID", intID)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					Using dtData As New clsDtNetDisplayURL

						' Fill table with data.
						sdaAdapter.Fill(dtData)

						' Check for match.
						If dtData.Rows.Count > 0 Then

							' Match found, obtain reference to row.
							drRow = DirectCast(dtData.Rows(0), clsDrNetDisplayURL)

						End If

					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			' Rethrown as is so the caller sees the thread abort itself, not an
			' ApplicationException wrapper from the general handler below.
			Throw

		Catch ex As Exception

			' Every other failure, including timeouts, bad SQL and conversion errors, is wrapped
			' with the method and table name. The original exception is kept as InnerException.
			Throw New ApplicationException("clsDbNetDisplayURL.GetDataRow: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return reference to row to caller.
		Return drRow

	End Function

#End Region

#End Region

#Region " GetData Functions (Data Table) "

#Region " GetDataTable "

	''' <summary>
	''' No ORDER BY, so SQL Server may return the rows in any order. Use GetDataTableSort when order
	''' matters, for example by [OrderPosition].
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNetDisplayURL

		' Assigned only inside the Using block. Every failure path throws, so the variable is
		' always set when it is returned.
		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

#End Region

#Region " GetDataTableSort "

	''' <summary>
	''' strOrderBy is placed into the SQL text exactly as given, so it must be a valid ORDER BY list
	''' such as "[OrderPosition], [ID]". An empty string leaves "ORDER BY" with nothing after it,
	''' and the resulting syntax error is wrapped below.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNetDisplayURL

		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL] " & _
				"ORDER BY " & strOrderBy

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

#End Region

#Region " GetDataTable "

	''' <summary>
	''' Each supplied parameter becomes an equality test, and all tests are joined with AND. The
	''' same SqlParameter objects are added to this command, and ADO.NET allows a parameter in only
	''' one collection, so callers should create fresh parameters for each call.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up filter.
			Dim lstFilters As New System.Collections.Generic.List(Of String)
			' With an empty ParamArray the list stays empty, no WHERE clause is added and every
			' row is returned.
			For Each spParam As SqlParameter In aspParams
				' The column name comes from the parameter name, so the name must start with '@'.
				' A name like "ChannelID" would produce "[ChannelID] = ChannelID", which no longer
				' refers to the parameter.
				If Not spParam.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends, so the parameter name must be the column name
				' with '@' in front. For example, "@ChannelID" gives the filter "[ChannelID] =
				' @ChannelID". A name that matches no column makes the query fail with an error
				' wrapped below.
				lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Append where clause.
			If lstFilters.Count > 0 Then strCmdText &= " WHERE " & Join(lstFilters.ToArray, " AND ")

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddRange(aspParams)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

#End Region

#Region " GetDataTableSort "

	''' <summary>
	''' The WHERE clause must come before ORDER BY, so the filters are appended first and strOrderBy
	''' is added at the end.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up filter.
			Dim lstFilters As New System.Collections.Generic.List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Append where clause.
			If lstFilters.Count > 0 Then strCmdText &= " WHERE " & Join(lstFilters.ToArray, " AND ")

			' Append order by clause.
			strCmdText &= " ORDER BY " & strOrderBy

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddRange(aspParams)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

#End Region

#Region " GetDataTableLike "

	''' <summary>
	''' Matches string parameters with LIKE and all other parameters with "=", joined with AND.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up filter.
			Dim lstFilters As New System.Collections.Generic.List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only String values use LIKE, so any % or _ wildcard inside the value takes
				' effect. For example, "@URL" with value "http%" gives "[URL] LIKE @URL". Nothing,
				' DBNull.Value and other types use "=", and under SQL Server's default ANSI_NULLS
				' a comparison "= NULL" matches no rows.
				If TypeOf spParam.Value Is String Then
					lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Append where clause.
			If lstFilters.Count > 0 Then strCmdText &= " WHERE " & Join(lstFilters.ToArray, " AND ")

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddRange(aspParams)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

#End Region

#Region " GetDataTableLikeSort "

	''' <summary>
	''' Same filters as GetDataTableLike, followed by strOrderBy, which must be a valid ORDER BY
	''' list.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up filter.
			Dim lstFilters As New System.Collections.Generic.List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Append where clause.
			If lstFilters.Count > 0 Then strCmdText &= " WHERE " & Join(lstFilters.ToArray, " AND ")

			' Append order by clause.
			strCmdText &= " ORDER BY " & strOrderBy

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddRange(aspParams)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

#End Region

#End Region

#Region " GetData Functions (Data Table - Filtered) "

	''' <summary>
	''' Same lookup by ID as GetDataRow, but a miss returns an empty table instead of Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtNetDisplayURL

		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL] " & _
				"WHERE [ID] = @ID"

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddWithValue("@ID", intID)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

	''' <summary>
	''' Filters on ID, then sorts by strOrderBy. Since at most the rows for one ID are returned, the
	''' sort affects only rows sharing that ID.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtNetDisplayURL

		Dim dtData As clsDtNetDisplayURL

		Try

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL] " & _
				"WHERE [ID] = @ID " & _
				"ORDER BY " & strOrderBy

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddWithValue("@ID", intID)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dtData = New clsDtNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dtData)

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataTable: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dtData

	End Function

#End Region

#Region " GetData Functions (Data Set) "

#Region " GetDataSet "

	''' <summary>
	''' The adapter fills the data set table named "NetDisplayURL". If the typed data set has no
	''' table with that exact name, Fill creates a new untyped table instead.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNetDisplayURL

		Dim dsData As clsDsNetDisplayURL

		Try

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dsData = New clsDsNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dsData, "NetDisplayURL")

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dsData

	End Function

#End Region

#Region " GetDataSetSort "

	''' <summary>
	''' Unfiltered data set sorted by strOrderBy, which goes into the SQL text unchanged.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNetDisplayURL

		Dim dsData As clsDsNetDisplayURL

		Try

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL] " & _
				"ORDER BY " & strOrderBy

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dsData = New clsDsNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dsData, "NetDisplayURL")

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dsData

	End Function

#End Region

#Region " GetDataSet "

	''' <summary>
	''' Data set form of the equality filter. An empty ParamArray returns all rows, and parameter
	''' names must match column names.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

		Dim dsData As clsDsNetDisplayURL

		Try

			' Set up filter.
			Dim lstFilters As New System.Collections.Generic.List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Append where clause.
			If lstFilters.Count > 0 Then strCmdText &= " WHERE " & Join(lstFilters.ToArray, " AND ")

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddRange(aspParams)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dsData = New clsDsNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dsData, "NetDisplayURL")

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dsData

	End Function

#End Region

#Region " GetDataSet Sort "

	''' <summary>
	''' Equality filters joined with AND, then ORDER BY strOrderBy. The same parameter name rules
	''' apply as in GetDataSet.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

		Dim dsData As clsDsNetDisplayURL

		Try

			' Set up filter.
			Dim lstFilters As New System.Collections.Generic.List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Set up command text.
			Dim strCmdText As String = _
				"SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
				"FROM [NetDisplayURL]"

			' Append where clause.
			If lstFilters.Count > 0 Then strCmdText &= " WHERE " & Join(lstFilters.ToArray, " AND ")

			' Append order by clause.
			strCmdText &= " ORDER BY " & strOrderBy

			' Set up command object.
			Using scmRetrieve As New SqlCommand(strCmdText, scConnection, stTransaction)

				scmRetrieve.CommandTimeout = 15

				' Set up parameters.
				scmRetrieve.Parameters.AddRange(aspParams)

				' Set up data adapter.
				Using sdaAdapter As New SqlDataAdapter(scmRetrieve)

					' Retrieve records from database.
					dsData = New clsDsNetDisplayURL

					' Fill table with data.
					sdaAdapter.Fill(dsData, "NetDisplayURL")

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: " & _
				"Error retrieving data from table " & _
				"""NetDisplayURL"": " & _
				ex.Message, ex)

		End Try

		' Return data to caller.
		Return dsData

	End Function

#End Region

#End Region

End Class
