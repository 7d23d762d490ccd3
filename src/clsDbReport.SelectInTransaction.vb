Partial Friend NotInheritable Class clsDbReport

#Region " Shared Subroutines "

#Region " GetDataTableLike "

	''' <summary>
	''' Get a typed <c>DataTable</c> containing data from the <c>Report</c> table.
	''' Only records matching the specified (string) pattern(s) will be added to the DataTable.  
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="aspParams">An array of parameters used to match records to be read from the <c>Report</c> table.</param>
	''' <returns>A typed <c>DataTable</c> containing a copy of the data in the matching records in the <c>Report</c> table.</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbReport.clsDtReport

		Try

			' Each parameter name minus its '@' becomes the column name, so callers must name
			' parameters after Report columns. Example: @StoreID = 3 and @Description = "Sales%"
			' give WHERE [StoreID] = @StoreID AND [Description] LIKE @Description.
			Dim lstFieldNames As New List(Of String)
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"

			For Each paramWhere As SqlClient.SqlParameter In aspParams
				' Without the leading '@' the text built below would not be a parameter
				' placeholder, so the name is rejected here. Trim also strips any trailing '@', so
				' "@StoreID" and "@StoreID@" both give the column [StoreID].
				If Not paramWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramWhere.ParameterName)
				' String values are matched with LIKE, so % and _ inside them act as wildcards.
				' Every other value type, including DBNull, is matched with =.
				If TypeOf (paramWhere.Value) Is String Then
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] LIKE " & paramWhere.ParameterName)
				Else
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] = " & paramWhere.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE clause and the whole table is returned. All
			' conditions must hold, since they are joined with AND.
			If lstFieldNames.Count > 0 Then strSqlCommand &= " WHERE " & Join(lstFieldNames.ToArray, " AND ")

			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				' A query running longer than 15 seconds fails with a timeout, which reaches the
				' caller wrapped by the catch below.
				cmdSelect.CommandTimeout = 15
				' The parameters stay in this command's collection, so the same SqlParameter
				' objects cannot be added to another command afterwards.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dtData As New clsDtReport
					' Fill opens a closed connection and closes it again, but leaves an already
					' open one open. Rows land in the typed table by column name, so the six
					' selected columns must match its columns.
					daSelect.Fill(dtData)
					Return dtData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not reported as a data error.
			Throw

		Catch ex As Exception
			' Wraps every other failure, including the bad parameter name thrown above, and keeps
			' the original as InnerException.
			Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataTableLikeSort "

	''' <summary>
	''' Get a typed <c>DataTable</c> containing data from the <c>Report</c> table,
	''' in the specified sort order.
	''' Only records matching the specified (string) pattern(s) will be added to the DataTable.  
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="strOrderBy">The (optional) sort order for the returned DataTable.</param>
	''' <param name="aspParams">An array of parameters used to match records to be read from the <c>Report</c> table.</param>
	''' <returns>A typed <c>DataTable</c> containing a copy of the data in the matching records in the <c>Report</c> table, 
	''' in the specified sort order.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbReport.clsDtReport

		Try

			' The WHERE clause is built as in GetDataTableLike: string values use LIKE, others use
			' =, and the parameter names give the columns.
			Dim lstFieldNames As New List(Of String)
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"

			For Each paramWhere As SqlClient.SqlParameter In aspParams
				If Not paramWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramWhere.ParameterName)
				If TypeOf (paramWhere.Value) Is String Then
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] LIKE " & paramWhere.ParameterName)
				Else
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] = " & paramWhere.ParameterName)
				End If
			Next
			If lstFieldNames.Count > 0 Then strSqlCommand &= " WHERE " & Join(lstFieldNames.ToArray, " AND ")
			' ORDER BY must come after WHERE. If the sort text fails CheckOrderBy, no query is
			' sent, and the throw is wrapped by the catch below.
			strSqlCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' These SqlParameter objects belong to this command from here on and cannot be
				' reused on another command.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dtData As New clsDtReport
					daSelect.Fill(dtData)
					Return dtData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataTable "

	''' <summary>
	''' Get a typed <c>DataTable</c> containing data from the <c>Report</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="intID">Value for the <c>ID</c> field to match.</param>
	''' <returns>A typed <c>DataTable</c> containing a copy of the data from the <c>Report</c> table.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbReport.clsDtReport

		' Looks up by ID only. An ID with no record yields an empty table, not an error.
		Try

			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report] WHERE [ID] = @ID"
			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers an int parameter from intID, matching the integer key.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dtData As New clsDtReport
					daSelect.Fill(dtData)
					Return dtData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataTableSort "

	''' <summary>
	''' Get a typed <c>DataTable</c> containing data from the <c>Report</c> table,
	''' in the specified sort order.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="strOrderBy">The sort order for the returned DataTable.</param>
	''' <param name="intID">Value for the <c>ID</c> field to match.</param>
	''' <returns>A typed <c>DataTable</c> containing a copy of the data from the <c>Report</c> table, in the specified sort order.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbReport.clsDtReport

		Try

			' The sort text is checked before the command is built. An invalid one throws, and the
			' catch below wraps it.
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dtData As New clsDtReport()
					daSelect.Fill(dtData)
					Return dtData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataSet "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data from the <c>Report</c> table.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsReport

		Try

			' With no filter this reads every row of Report into memory.
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"
			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					' Naming the source table maps the rows into the typed DataSet's Report table.
					' Without it, Fill would add a separate table named Table.
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataSetSort "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table,
	''' in the specified sort order.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="strOrderBy">The sort order for the returned DataSet.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data from the <c>Report</c> table, in the specified sort order.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsReport

		Try

			' The sort text is checked before the command is built, so invalid text never reaches
			' the server.
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report] ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport()
					' The rows go into the typed Report table, in the order given by the ORDER BY
					' clause.
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataSetWhere "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table.
	''' Only records matching the specified field values will be added to the DataSet.  
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="aspParams">An array of parameters listing the fields/values to be matched.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data in the matching records from the <c>Report</c> table.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsReport

		Try

			Dim lstFieldNames As New List(Of String)
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"

			For Each paramWhere As SqlClient.SqlParameter In aspParams
				If Not paramWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramWhere.ParameterName)
				' Unlike the Like variants, strings are compared with = here, so % and _ in a
				' value are matched literally.
				lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] = " & paramWhere.ParameterName)
			Next
			' An empty parameter array leaves out the WHERE clause and returns the whole table.
			If lstFieldNames.Count > 0 Then strSqlCommand &= " WHERE " & Join(lstFieldNames.ToArray, " AND ")

			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' After this call the parameters are owned by this command's collection.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataSetWhereSort "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table,
	''' in the specified sort order.
	''' Only records matching the specified field values will be added to the DataSet.  
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="strOrderBy">The sort order for the returned DataSet.</param>
	''' <param name="aspParams">An array of parameters listing the fields/values to be matched.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data in the matching records from the <c>Report</c> table, 
	''' in the specified sort order.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsReport

		Try

			Dim lstFieldNames As New List(Of String)
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"

			For Each paramWhere As SqlClient.SqlParameter In aspParams
				If Not paramWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramWhere.ParameterName)
				' Every value is compared with =, whatever its type, so no pattern matching takes
				' place.
				lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] = " & paramWhere.ParameterName)
			Next
			If lstFieldNames.Count > 0 Then strSqlCommand &= " WHERE " & Join(lstFieldNames.ToArray, " AND ")
			' WHERE must come before ORDER BY. The sort text is checked first, and an invalid one
			' throws before any query runs.
			strSqlCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataSetLike "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table.
	''' Only records matching the specified (string) pattern(s) will be added to the DataSet.  
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="aspParams">An array of parameters listing the patterns to be matched.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data in the matching records from the <c>Report</c> table.</returns>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsReport

		Try

			Dim lstFieldNames As New List(Of String)
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"

			For Each paramWhere As SqlClient.SqlParameter In aspParams
				If Not paramWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramWhere.ParameterName)
				' String values become LIKE patterns and other types use =, as in
				' GetDataTableLike.
				If TypeOf (paramWhere.Value) Is String Then
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] LIKE " & paramWhere.ParameterName)
				Else
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] = " & paramWhere.ParameterName)
				End If
			Next
			' With no parameters every row is returned.
			If lstFieldNames.Count > 0 Then strSqlCommand &= " WHERE " & Join(lstFieldNames.ToArray, " AND ")

			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetDataSetLikeSort "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table,
	''' in the specified sort order.
	''' Only records matching the specified (string) pattern(s) will be added to the DataSet.  
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="strOrderBy">The sort order for the returned DataSet.</param>
	''' <param name="aspParams">An array of parameters listing the patterns to be matched.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data in the matching records from the <c>Report</c> table, 
	''' in the specified sort order.</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsReport

		Try

			Dim lstFieldNames As New List(Of String)
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"

			For Each paramWhere As SqlClient.SqlParameter In aspParams
				If Not paramWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramWhere.ParameterName)
				' String values become LIKE patterns and other types use =. For example, "%Daily%"
				' matches any value containing Daily.
				If TypeOf (paramWhere.Value) Is String Then
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] LIKE " & paramWhere.ParameterName)
				Else
					lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] = " & paramWhere.ParameterName)
				End If
			Next
			If lstFieldNames.Count > 0 Then strSqlCommand &= " WHERE " & Join(lstFieldNames.ToArray, " AND ")
			' The sort clause is appended after the filter. CheckOrderBy throws on text it
			' rejects.
			strSqlCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Get single record using PK (returning DataSet) "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="intID">Value for the <c>ID</c> field to match.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data from the <c>Report</c> table.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsReport

		Try

			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report] WHERE [ID] = @ID"
			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' An ID with no record yields an empty Report table rather than an exception.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetRecord (using PK and returning DataSet) "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table.
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="intID">Value for the <c>ID</c> field to match.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data from the <c>Report</c> table.</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsReport

		Try

			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report] WHERE [ID] = @ID"
			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' Same query as the ID-based GetDataSet. Only the method name in the error message
				' differs.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " GetRecord (returning DataSet) "

	''' <summary>
	''' Get a typed <c>DataSet</c> containing data from the <c>Report</c> table.
	''' Only records matching the specified field values will be added to the DataSet.  
	''' </summary>
	''' <param name="scConnection">The <c>SqlConnection</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="stTransaction">The <c>SqlTransaction</c> object to be used to read data from the <c>Report</c> table.</param>
	''' <param name="aspParams">An array of parameters listing the fields/values to be matched.</param>
	''' <returns>A typed <c>DataSet</c> containing a copy of the data in the matching records from the <c>Report</c> table.</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsReport

		Try

			Dim lstFieldNames As New List(Of String)
			Dim strSqlCommand As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"

			For Each paramWhere As SqlClient.SqlParameter In aspParams
				If Not paramWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramWhere.ParameterName)
				' Despite the name, every matching row is returned. With no parameters that means
				' the whole table.
				lstFieldNames.Add("[" & paramWhere.ParameterName.Trim("@"c) & "] = " & paramWhere.ParameterName)
			Next
			If lstFieldNames.Count > 0 Then strSqlCommand &= " WHERE " & Join(lstFieldNames.ToArray, " AND ")

			Using cmdSelect As New SqlClient.SqlCommand(strSqlCommand, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' These parameters belong to this command from here on and cannot be reused on
				' another command.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsReport
					daSelect.Fill(dsData, "Report")
					Return dsData

				End Using ' daSelect
			End Using ' cmdSelect

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " CheckOrderBy "

	''' <summary>
	''' Make sure a sort order holds only column names, brackets, commas, dots and spaces.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' Allows only letters, digits, _, brackets, dots, commas and whitespace. "[Description]
		' DESC, ID" passes, but quotes, semicolons, hyphens and parentheses are refused, so
		' expressions cannot be used as sort keys. Nothing throws. An empty string passes, leaving
		' a bare ORDER BY that the server rejects.
		If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		' The text is returned unchanged and concatenated into the SQL. Column names are not
		' checked against the table here, so an unknown column fails at the server.
		Return strOrderBy
	End Function

#End Region

#End Region

End Class
