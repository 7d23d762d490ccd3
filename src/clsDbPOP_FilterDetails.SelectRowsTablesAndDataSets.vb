Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOP_FilterDetails

#Region " Public GetDataRow Methods "

'''**********************************************************************************************
''' <summary>
''' Gets a database row as a clsDrPOP_FilterDetails object.
''' </summary>
''' <param name="aspParams">Collection of SqlParameter objects, one for each table column to filter against.</param>
''' <returns>clsDrPOP_FilterDetails object</returns>
''' <remarks>Each supplied parameter is joined with the "AND"</remarks>
Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrPOP_FilterDetails

	Dim drData As clsDrPOP_FilterDetails = Nothing

	Try
		Dim lstParams As New List(Of String)
		' Fill maps result columns to the typed table by name. A column renamed here but not in
		' clsDtPOP_FilterDetails is added as an extra untyped column, and the typed one is left
		' null.
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

		' Build the WHERE clause
		For Each Param As SqlParameter In aspParams
			' Checked before any connection is opened, so a badly named parameter costs no
			' database round trip. The name without '@' becomes the column name, so it must match
			' a column of POP_FilterDetails.
			If Not Param.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
			End If
			If TypeOf Param.Value Is String Then
				' String values use LIKE, so % and _ inside the value act as wildcards: "Std%"
				' matches both "Std" and "Standard". Trim removes the '@', so a parameter named
				' "@FilterName" gives "[FilterName] LIKE @FilterName".
				lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
			Else
				' Values that are not strings use equality. A Nothing value also lands here, since
				' TypeOf Nothing Is String is False. A DBNull value compared with = matches no
				' rows under the default ANSI_NULLS setting.
				lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
			End If
		Next
		' With no parameters there is no WHERE clause, so every row is read and the first one
		' returned.
		If lstParams.Count > 0 Then
			' Clauses are joined in argument order. With string values for "@FilterType" and
			' "@FilterName" this gives "WHERE [FilterType] LIKE @FilterType AND [FilterName] LIKE
			' @FilterName".
			strSQL += " WHERE " & Join(lstParams.ToArray, " AND ")
		End If

		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				' Fifteen seconds, half the ADO.NET default of 30. A slower query ends in a
				' SqlException, which is wrapped below.
				Comm.CommandTimeout = 15
				' Add the parameters.
				Comm.Parameters.AddRange(aspParams)
				Using Adptr As New SqlDataAdapter(Comm)
					Using dt As New clsDtPOP_FilterDetails
						Adptr.Fill(dt)
						' When no row matches, drData stays Nothing, so callers must check for it.
						If dt.Rows.Count > 0 Then
							' When several rows match, only the first is returned, and with no
							' ORDER BY the server decides which one that is. The cast needs the
							' typed table to create clsDrPOP_FilterDetails rows; otherwise an
							' InvalidCastException is raised and wrapped below.
							drData = DirectCast(dt.Rows(0), clsDrPOP_FilterDetails)
						End If
					End Using
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		' Caught ahead of the general handler so a thread abort leaves with its own type instead
		' of being wrapped in ApplicationException.
		Throw

	Catch ex As Exception
		' Every failure reaches the caller as ApplicationException, with the original as
		' InnerException. This includes the missing-'@' check above, a timeout and a cast error.
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataRow: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return drData

End Function

#End Region

#Region " Public GetDataTable Methods "

'''**********************************************************************************************
''' <summary>
''' Returns all rows in the table as a clsDtPOP_FilterDetails object.
''' </summary>
''' <returns>clsDtPOP_FilterDetails table object.</returns>
Friend Shared Function GetDataTable() As clsDtPOP_FilterDetails

	' Assigned only inside the Try. Any failure there is rethrown, so the Return below never sees
	' it unassigned.
	Dim dtData As clsDtPOP_FilterDetails
	Try
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"
		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				Using Adptr As New SqlDataAdapter(Comm)
					dtData = New clsDtPOP_FilterDetails
					Adptr.Fill(dtData)
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dtData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns all rows in the table as a clsDtPOP_FilterDetails object in sorted order.
''' </summary>
''' <param name="strOrderBy">Table Columns to sort by. This string is placed after "ORDER BY" as-is.</param>
''' <returns>clsDtPOP_FilterDetails table object.</returns>
Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPOP_FilterDetails

	Dim dtData As clsDtPOP_FilterDetails
	Try
		' strOrderBy is appended verbatim. An empty or blank value leaves "ORDER BY" with nothing
		' after it, and the query fails with a wrapped error.
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails] ORDER BY " & strOrderBy
		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				Using Adptr As New SqlDataAdapter(Comm)
					dtData = New clsDtPOP_FilterDetails
					Adptr.Fill(dtData)
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dtData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns selected rows in the table as a clsDtPOP_FilterDetails object.
''' </summary>
''' <param name="aspParams">Collection of SQLParameter objects, one for each table column to filter against.</param>
''' <returns>clsDtPOP_FilterDetails table object.</returns>
''' <remarks>Each supplied parameter is joined with the "AND"</remarks>
Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtPOP_FilterDetails

	Dim dtData As clsDtPOP_FilterDetails

	Try
		Dim lstParams As New List(Of String)
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

		' Build the WHERE clause
		For Each Param As SqlParameter In aspParams
			If Not Param.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
			End If
			' Always equality here, even for strings, so % and _ in a value are matched literally
			' rather than as wildcards.
			lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
		Next
		If lstParams.Count > 0 Then
			strSQL += " WHERE " & Join(lstParams.ToArray, " AND ")
		End If

		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				' Add the parameters.
				Comm.Parameters.AddRange(aspParams)
				Using Adptr As New SqlDataAdapter(Comm)
					dtData = New clsDtPOP_FilterDetails
					Adptr.Fill(dtData)
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dtData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns selected rows in the table as a clsDtPOP_FilterDetails object in sorted order.
''' </summary>
''' <param name="strOrderBy">Table Columns to sort by. This string is placed after "ORDER BY" as-is.</param>
''' <param name="aspParams">Collection of SQLParameter objects, one for each table column to filter against.</param>
''' <returns>clsDtPOP_FilterDetails table object.</returns>
''' <remarks>Each supplied parameter is joined with the "AND"</remarks>
Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOP_FilterDetails

	Dim dtData As clsDtPOP_FilterDetails

	Try
		Dim lstParams As New List(Of String)
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

		' Build the WHERE clause
		For Each Param As SqlParameter In aspParams
			If Not Param.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
			End If
			lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
		Next
		If lstParams.Count > 0 Then
			strSQL += " WHERE " & Join(lstParams.ToArray, " AND ")
		End If
		' ORDER BY has to follow the WHERE clause, so it is appended only after the filter is
		' built.
		strSQL += " ORDER BY " & strOrderBy

		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				' Add the parameters.
				Comm.Parameters.AddRange(aspParams)
				Using Adptr As New SqlDataAdapter(Comm)
					dtData = New clsDtPOP_FilterDetails
					' The filter is applied before sorting, so only matching rows are ordered.
					Adptr.Fill(dtData)
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dtData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns selected rows in the table as a clsDtPOP_FilterDetails object.
''' </summary>
''' <param name="aspParams">Collection of SQLParameter objects, one for each table column to filter against.</param>
''' <returns>clsDtPOP_FilterDetails table object.</returns>
''' <remarks>For string Values the LIKE operator is used. Doing so allows wildcard searches on strings.</remarks>
Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtPOP_FilterDetails

	Dim dtData As clsDtPOP_FilterDetails

	Try
		Dim lstParams As New List(Of String)
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

		' Build the WHERE clause
		For Each Param As SqlParameter In aspParams
			If Not Param.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
			End If
			' Same rule as GetDataRowLike: strings match by pattern, everything else by =.
			If TypeOf Param.Value Is String Then
				lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
			Else
				lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
			End If
		Next
		' Called with no parameters, this returns the whole table unfiltered.
		If lstParams.Count > 0 Then
			strSQL += " WHERE " & Join(lstParams.ToArray, " AND ")
		End If

		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				' Add the parameters.
				Comm.Parameters.AddRange(aspParams)
				Using Adptr As New SqlDataAdapter(Comm)
					dtData = New clsDtPOP_FilterDetails
					Adptr.Fill(dtData)
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dtData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns selected rows in the table as a clsDtPOP_FilterDetails object in sorted order.
''' </summary>
''' <param name="strOrderBy">Table Columns to sort by. This string is placed after "ORDER BY" as-is.</param>
''' <param name="aspParams">Collection of SQLParameter objects, one for each table column to filter against.</param>
''' <returns>clsDtPOP_FilterDetails table object.</returns>
''' <remarks>For string Values the LIKE operator is used. Doing so allows wildcard searches on strings.</remarks>
Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOP_FilterDetails

	Dim dtData As clsDtPOP_FilterDetails

	Try
		Dim lstParams As New List(Of String)
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

		' Build the WHERE clause
		For Each Param As SqlParameter In aspParams
			If Not Param.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
			End If
			' Same LIKE-or-equality rule as GetDataTableLike; the sort is applied to the filtered
			' rows.
			If TypeOf Param.Value Is String Then
				lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
			Else
				lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
			End If
		Next
		If lstParams.Count > 0 Then
			strSQL += " WHERE " & Join(lstParams.ToArray, " AND ")
		End If
		strSQL += " ORDER BY " & strOrderBy

		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				' Add the parameters.
				Comm.Parameters.AddRange(aspParams)
				Using Adptr As New SqlDataAdapter(Comm)
					dtData = New clsDtPOP_FilterDetails
					Adptr.Fill(dtData)
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dtData

End Function

#End Region

#Region " Public GetDataSet Methods "

'''**********************************************************************************************
''' <summary>
''' Returns all rows in the table as a clsDsPOP_FilterDetails object.
''' </summary>
''' <returns>clsDsPOP_FilterDetails untyped DataSet object.</returns>
''' <remarks>The dataset is from table POP_FilterDetails, its name is "POP_FilterDetails".</remarks>
Friend Shared Function GetDataSet() As clsDsPOP_FilterDetails

	Dim dsData As clsDsPOP_FilterDetails

	Try
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"
		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				Using Adptr As New SqlDataAdapter(Comm)
					dsData = New clsDsPOP_FilterDetails
					' The name given to Fill decides where rows go. If the data set already holds
					' a table of that name, the rows are added to it; otherwise a new table is
					' created under that name.
					Adptr.Fill(dsData, "POP_FilterDetails")
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dsData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns all rows in the table as a clsDsPOP_FilterDetails object in sorted order.
''' </summary>
''' <param name="strOrderBy">Table Columns to sort by. This string is placed after "ORDER BY" as-is.</param>
''' <returns>clsDsPOP_FilterDetails untyped DataSet object.</returns>
''' <remarks>The dataset is from table POP_FilterDetails, its name is "POP_FilterDetails".</remarks>
Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPOP_FilterDetails

	Dim dsData As clsDsPOP_FilterDetails

	Try
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails] ORDER BY " & strOrderBy
		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				Using Adptr As New SqlDataAdapter(Comm)
					dsData = New clsDsPOP_FilterDetails
					Adptr.Fill(dsData, "POP_FilterDetails")
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dsData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns all rows in the table as a clsDsPOP_FilterDetails object.
''' </summary>
''' <param name="aspParams">Collection of SqlParameter objects, one for each table column to filter against.</param>
''' <returns>clsDsPOP_FilterDetails untyped DataSet object.</returns>
''' <remarks>The dataset is from table POP_FilterDetails, its name is "POP_FilterDetails".</remarks>
''' <remarks>Each supplied parameter is joined with the "AND"</remarks>
Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOP_FilterDetails

	Dim dsData As clsDsPOP_FilterDetails

	Try
		Dim lstParams As New List(Of String)
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

		' Build the WHERE clause
		For Each Param As SqlParameter In aspParams
			If Not Param.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
			End If
			' Equality only, as in GetDataTable, so string values here are not treated as
			' patterns.
			lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
		Next
		If lstParams.Count > 0 Then
			strSQL += " WHERE " & Join(lstParams.ToArray, " AND ")
		End If

		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				' Add the parameters.
				Comm.Parameters.AddRange(aspParams)
				Using Adptr As New SqlDataAdapter(Comm)
					dsData = New clsDsPOP_FilterDetails
					' Rows land in the table named "POP_FilterDetails" inside the data set,
					' matching the parameterless GetDataSet.
					Adptr.Fill(dsData, "POP_FilterDetails")
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dsData

End Function

'''**********************************************************************************************
''' <summary>
''' Returns selected rows in the table as a clsDsPOP_FilterDetails object.
''' </summary>
''' <param name="strOrderBy">Table Columns to sort by. This string is placed after "ORDER BY" as-is.</param>
''' <param name="aspParams">Collection of SqlParameter objects, one for each table column to filter against.</param>
''' <returns>clsDsPOP_FilterDetails untyped DataSet object.</returns>
''' <remarks>The dataset is from table POP_FilterDetails, its name is "POP_FilterDetails".</remarks>
''' <remarks>Each supplied parameter is joined with the "AND"</remarks>
Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOP_FilterDetails

	Dim dsData As clsDsPOP_FilterDetails

	Try
		Dim lstParams As New List(Of String)
		Dim strSQL As String = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

		' Build the WHERE clause
		For Each Param As SqlParameter In aspParams
			If Not Param.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
			End If
			lstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
		Next
		If lstParams.Count > 0 Then
			strSQL += " WHERE " & Join(lstParams.ToArray, " AND ")
		End If
		strSQL += " ORDER BY " & strOrderBy

		Using Conn As New SqlConnection(Settings.RmsConnectionString)
			Conn.Open()
			Using Comm As New SqlCommand(strSQL, Conn)
				Comm.CommandTimeout = 15
				' Add the parameters.
				Comm.Parameters.AddRange(aspParams)
				Using Adptr As New SqlDataAdapter(Comm)
					dsData = New clsDsPOP_FilterDetails
					Adptr.Fill(dsData, "POP_FilterDetails")
				End Using
			End Using
			Conn.Close()
		End Using

	Catch exThreadAbort As System.Threading.ThreadAbortException
		Throw

	Catch ex As Exception
		Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, ex)

	End Try

	Return dsData

End Function

#End Region

End Class
