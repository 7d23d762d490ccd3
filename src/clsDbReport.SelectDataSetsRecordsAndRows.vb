' Reads rows of the Report table, always the same six columns, either into a typed DataSet
' (clsDsReport) or as one typed row (clsDrReport). The DataSet methods open and dispose their own
' connection from Settings.RmsConnectionString. The row methods run on a connection the caller
' passes in and never open or close it. Filtered variants turn each SqlParameter name into a WHERE
' term on the column of the same name, joined with AND. Like variants use LIKE for string values,
' and Sort variants append a caller-given ORDER BY that must first pass a pattern check. Thread
' aborts are rethrown unchanged, and every other error is wrapped in an ApplicationException that
' keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReport
#Region "Select Methods"
	''' <summary>
	''' Returns every Report row that equals all the given parameters, sorted by strOrderBy; with no
	''' parameters it returns the whole table. A call such as GetDataSetSort("ID", 5) binds to the
	''' Integer overload further down, because Visual Basic prefers an overload that needs no
	''' ParamArray expansion.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsReport
		''Returns a populated schema with the data from the Report table.
		''Parameters:	strOrderBy - the order by clause
		''	aspParams - pairs of field names and values used to filter the records returned
		''Returns:	a populated DataSet
		Try
			' The order clause is pasted into the SQL text, so it is checked first. The pattern
			' accepts, case-insensitively, comma-separated items, each a plain word or a bracketed
			' name of word characters and spaces, optionally dotted and optionally followed by ASC
			' or DESC. "[Description] desc, ID" passes, while "LEN(ID)" or an empty string fails.
			' The throw is caught by the outer Catch and rewrapped, so callers see it as the inner
			' exception.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
			Dim listPairs As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
			 ", [ReportFilename]" & _
			 ", [Description]" & _
			 ", [Settings]" & _
			 ", [DBTimeStamp]" & _
			 ", [StoreID]" & _
			 " FROM [Report]"

			' Each parameter name serves as both column and placeholder: "@StoreID" yields
			' "[StoreID] = @StoreID". Trim strips '@' from both ends, so the rest of the name must
			' be the exact column name.
			For Each spParam As SqlParameter In aspParams
        ' Without the leading '@', the text after '=' would be read as a column name rather than a
        ' parameter, so such names are rejected before any SQL is sent.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
      ' Two parameters @ID and @StoreID give " WHERE [ID] = @ID AND [StoreID] = @StoreID"; zero
      ' parameters leave out the WHERE clause entirely.
      If listPairs.Count > 0 Then strSQL &= " WHERE " & Join(listPairs.ToArray(), " AND ")
      strSQL &= " ORDER BY " & strOrderBy

      ' The connection is owned here; Using disposes it even when Fill throws, so the explicit
      ' Close below is reached only on success.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSQL, scConnection)

          ' The command gets 15 seconds; a slower query raises a SqlException that the outer Catch
          ' wraps.
          cmdSelect.CommandTimeout = 15
          ' The caller's SqlParameter objects themselves are attached to this command, and their
          ' names must match the placeholders built above.
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSelect As New SqlDataAdapter(cmdSelect)

            ' The return variable is set before Fill; if Fill fails, the exception leaves the
            ' method, so no partly filled DataSet is returned.
            GetDataSetSort = New clsDsReport
            ' Rows land in the DataSet table named Report; a query with no matches still returns
            ' the DataSet, just with no rows.
            daSelect.Fill(GetDataSetSort, "Report")
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      ' Rethrown as-is so the general handler below does not wrap it.
      Throw
    Catch ex As System.Exception
      ' Covers SQL errors and the validation throws above alike; the original exception is kept as
      ' InnerException.
      Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
	''' <summary>
	''' Filters like GetDataSetSort but with no ORDER BY, and string values are matched with LIKE,
	''' so the caller puts any % or _ wildcards into the value itself. Row order is left to the
	''' server.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsReport
		''Returns a populated schema with the data from the Report table.
		''Inputs:   aspParams; pairs of field names and values used to filter the records returned
		''Returns:   a populated DataSet
		Const strSQL As String = "SELECT [ID]" & _
		 ", [ReportFilename]" & _
		 ", [Description]" & _
		 ", [Settings]" & _
		 ", [DBTimeStamp]" & _
		 ", [StoreID]" & _
		 " FROM [Report]"
		Try
			Dim listPairs As New List(Of String)

			' Copy of the constant base query, so the WHERE clause can be appended.
			Dim strSql2 As String = strSQL

			For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only the runtime type of Value picks the operator. A String such as "Sales%"
				' gives "[Description] LIKE @Description", while an Integer, a Date, Nothing or
				' DBNull.Value takes the equality branch.
				If TypeOf spParam.Value Is String Then
					listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
      If listPairs.Count > 0 Then strSql2 &= " WHERE " & Join(listPairs.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

				Using cmdSelect As New SqlCommand(strSql2, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSelect As New SqlDataAdapter(cmdSelect)

            GetDataSetLike = New clsDsReport
            daSelect.Fill(GetDataSetLike, "Report")
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
	''' <summary>
	''' Combines the LIKE filtering of GetDataSetLike with the checked ORDER BY of GetDataSetSort in
	''' one statement.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsReport
		''Returns a populated schema with the data from the Report table.
		''Parameters:	strOrderBy - the order by clause
		''	aspParams - pairs of field names and values used to filter the records returned
		''Returns:	a populated DataSet
		Try
			' Same order-clause pattern as in GetDataSetSort, checked before any SQL is built.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
			Dim listPairs As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
			 ", [ReportFilename]" & _
			 ", [Description]" & _
			 ", [Settings]" & _
			 ", [DBTimeStamp]" & _
			 ", [StoreID]" & _
			 " FROM [Report]"

			For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
      If listPairs.Count > 0 Then strSQL &= " WHERE " & Join(listPairs.ToArray(), " AND ")
      ' ORDER BY comes after any WHERE clause; with no parameters the statement is the base SELECT
      ' followed directly by ORDER BY.
      strSQL &= " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSQL, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSelect As New SqlDataAdapter(cmdSelect)

            GetDataSetLikeSort = New clsDsReport
            daSelect.Fill(GetDataSetLikeSort, "Report")
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
  Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsReport
    ''Returns a populated schema with the data from the Report table.
    ''Inputs:   intID; the ID of the record
    ''Returns:   a populated DataSet
    Const strSQL As String = "SELECT [ID]" & _
     ", [ReportFilename]" & _
     ", [Description]" & _
     ", [Settings]" & _
     ", [DBTimeStamp]" & _
     ", [StoreID]" & _
     " FROM [Report]" & _
     " WHERE [ID] = @ID"
    Try
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSQL, scConnection)
          cmdSelect.CommandTimeout = 15
          ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as an int.
          cmdSelect.Parameters.AddWithValue("@ID", intID)

          Using daSelect As New SqlDataAdapter(cmdSelect)

            GetDataSet = New clsDsReport
            daSelect.Fill(GetDataSet, "Report")
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
  ''' <summary>
  ''' Filters on one ID and applies the caller's sort. The string is assembled before the Try, but
  ''' the clause is checked inside it before any command is created, so a rejected clause never
  ''' reaches the server.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsReport
    ''Returns a populated schema with the data from the Report table.
    ''Inputs:   strOrderBy; the order by clause
    ''  intID; the ID of the record
    ''Returns:   a populated DataSet
    Dim strSQL As String = "SELECT [ID]" & _
     ", [ReportFilename]" & _
     ", [Description]" & _
     ", [Settings]" & _
     ", [DBTimeStamp]" & _
     ", [StoreID]" & _
     " FROM [Report] WHERE [ID] = @ID ORDER BY " & strOrderBy

    Try
      ' Failing here throws before the connection opens, and the message ends up wrapped by the
      ' Catch below.
      If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSQL, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddWithValue("@ID", intID)

          Using daSelect As New SqlDataAdapter(cmdSelect)

            GetDataSetSort = New clsDsReport
            daSelect.Fill(GetDataSetSort, "Report")
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
  ''' <summary>
  ''' Runs the same statement as GetDataSet(intID) and returns the same kind of DataSet; only the
  ''' method name in the error message differs.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsReport
    ''Returns a populated schema with the data from the Report table.
    ''Inputs:   intID; the ID of the record
    ''Returns:   a populated DataSet
    Const strSQL As String = "SELECT [ID]" & _
     ", [ReportFilename]" & _
     ", [Description]" & _
     ", [Settings]" & _
     ", [DBTimeStamp]" & _
     ", [StoreID]" & _
     " FROM [Report]" & _
     " WHERE [ID] = @ID"
    Try
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSQL, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddWithValue("@ID", intID)

          Using daSelect As New SqlDataAdapter(cmdSelect)

            GetRecord = New clsDsReport
            daSelect.Fill(GetRecord, "Report")
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
	''' <summary>
	''' Equality filter without sorting. A single Integer argument picks the intID overload instead,
	''' so this one runs for SqlParameter arguments or for no arguments, which returns every row.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsReport
		''Returns a populated schema with the data from the Report table.
		''Inputs:   aspParams; pairs of field names and values used to filter the records returned
		''Returns:   a populated DataSet
		Try
			Dim listPairs As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
			 ", [ReportFilename]" & _
			 ", [Description]" & _
			 ", [Settings]" & _
			 ", [DBTimeStamp]" & _
			 ", [StoreID]" & _
			 " FROM [Report]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Same mapping as above: "@ID" becomes "[ID] = @ID".
        listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If listPairs.Count > 0 Then strSQL &= " WHERE " & Join(listPairs.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSQL, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSelect As New SqlDataAdapter(cmdSelect)

            GetRecord = New clsDsReport
            daSelect.Fill(GetRecord, "Report")
          End Using
        End Using

        scConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
	''' <summary>
	''' Runs the same statement as GetDataSetLike; the two differ only in the method name in error
	''' messages.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsReport
		''Returns a populated schema with the data from the Report table.
		''Inputs:   aspParams; pairs of field names and values used to filter the records returned
		''Returns:   a populated DataSet
    Try
			Dim listPairs As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
			 ", [ReportFilename]" & _
			 ", [Description]" & _
			 ", [Settings]" & _
			 ", [DBTimeStamp]" & _
			 ", [StoreID]" & _
			 " FROM [Report]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' String values use LIKE and every other value uses equality, exactly as in
        ' GetDataSetLike.
        If TypeOf spParam.Value Is String Then
          listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
			If listPairs.Count > 0 Then strSQL &= " WHERE " & Join(listPairs.ToArray(), " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)

					Using daSelect As New SqlDataAdapter(cmdSelect)

						GetRecordLike = New clsDsReport
            daSelect.Fill(GetRecordLike, "Report")
          End Using
				End Using

				scConnection.Close()
			End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function

#End Region
#Region "Row Select Methods"
  ''' <summary>
  ''' Reads the whole Report table on the caller's connection and returns its first row, or Nothing
  ''' when the table is empty. With no ORDER BY, which row comes first is up to SQL Server.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As System.Data.SqlClient.SqlConnection) As clsDrReport
    ''Returns a populated row with the data from the Report table.
    ''Inputs:   scConnection; an open connection
    ''Returns:   a populated DataRow
    GetDataRow = Nothing
    Const strSQL As String = "SELECT [ID]" & _
     ", [ReportFilename]" & _
     ", [Description]" & _
     ", [Settings]" & _
     ", [DBTimeStamp]" & _
     ", [StoreID]" & _
     " FROM [Report]"
    Try
      Using cmdSelect As New SqlCommand(strSQL, scConnection)
        cmdSelect.CommandTimeout = 15

        Using daSelect As New SqlDataAdapter(cmdSelect)

          ' A typed table is filled directly, so its rows are clsDrReport and the CType below
          ' holds.
          Dim dt As New clsDtReport

          Try
            daSelect.Fill(dt)

            If dt.Rows.Count > 0 Then
              ' Only the first row is kept; any further rows are read and dropped.
              GetDataRow = CType(dt.Rows(0), clsDrReport)
            End If
          Finally
            ' Runs whether Fill succeeds or throws; the returned row is still the row object taken
            ' from this table.
            If Not (dt Is Nothing) Then dt.Dispose()
          End Try
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
	''' <summary>
	''' Equality-filtered lookup on the caller's open connection, returning the first match or
	''' Nothing. GetDataRow(conn, 5) binds to the Integer overload, and with no parameters this one
	''' behaves like the single-argument GetDataRow.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrReport
		''Returns a populated row with the data from the Report table.
		''Inputs:   aspParams; pairs of field names and values used to filter the records returned
		''Returns:   a populated DataRow
		GetDataRow = Nothing
		Try
			Dim listPairs As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
			 ", [ReportFilename]" & _
			 ", [Description]" & _
			 ", [Settings]" & _
			 ", [DBTimeStamp]" & _
			 ", [StoreID]" & _
			 " FROM [Report]"

			For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
      If listPairs.Count > 0 Then strSQL &= " WHERE " & Join(listPairs.ToArray(), " AND ")

      Using cmdSelect As New SqlCommand(strSQL, scConnection)
        cmdSelect.CommandTimeout = 15
        ' The command runs on the caller's connection, which must already be open; Fill is not
        ' given one to open here.
        cmdSelect.Parameters.AddRange(aspParams)

        Using daSelect As New SqlDataAdapter(cmdSelect)

					Dim dt As New clsDtReport

					Try
						daSelect.Fill(dt)

						If dt.Rows.Count > 0 Then
							GetDataRow = CType(dt.Rows(0), clsDrReport)
						End If
					Finally
						If Not (dt Is Nothing) Then dt.Dispose()
					End Try
				End Using
			End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
	''' <summary>
	''' Row-returning counterpart of GetRecordLike: strings use LIKE and other values equality. A
	''' pattern such as "A%" that matches many rows yields just the first, in server order.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrReport
		''Returns a populated row with the data from the Report table.
		''Inputs:   aspParams; pairs of field names and values used to filter the records returned
		''Returns:   a populated DataRow
		GetDataRowLike = Nothing
		Try
			Dim listPairs As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
			 ", [ReportFilename]" & _
			 ", [Description]" & _
			 ", [Settings]" & _
			 ", [DBTimeStamp]" & _
			 ", [StoreID]" & _
			 " FROM [Report]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					listPairs.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If listPairs.Count > 0 Then strSQL &= " WHERE " & Join(listPairs.ToArray(), " AND ")

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					Dim dt As New clsDtReport

					Try
						daSelect.Fill(dt)

						If dt.Rows.Count > 0 Then
							GetDataRowLike = CType(dt.Rows(0), clsDrReport)
						End If
					Finally
						If Not (dt Is Nothing) Then dt.Dispose()
					End Try
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Fetches the row with the given ID on the caller's open connection; the fixed SQL needs no
	''' name or clause checks.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer) As clsDrReport
    ''Returns a populated row with the data from the Report table.
    ''Inputs:   intID; the ID of the record
    ''Returns:   a populated DataRow
    GetDataRow = Nothing
    Const strSQL As String = "SELECT [ID]" & _
     ", [ReportFilename]" & _
     ", [Description]" & _
     ", [Settings]" & _
     ", [DBTimeStamp]" & _
     ", [StoreID]" & _
     " FROM [Report]" & _
     " WHERE [ID] = @ID"
    Try
      Using cmdSelect As New SqlCommand(strSQL, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        Using daSelect As New SqlDataAdapter(cmdSelect)

          Dim dt As New clsDtReport

          Try
            daSelect.Fill(dt)

            ' Rows.Count is zero when no row has that ID, and the result then stays Nothing.
            If dt.Rows.Count > 0 Then
              GetDataRow = CType(dt.Rows(0), clsDrReport)
            End If
          Finally
            If Not (dt Is Nothing) Then dt.Dispose()
          End Try
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & ex.Message, ex)
    End Try
  End Function
#End Region
End Class
