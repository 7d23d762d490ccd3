Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbReport


#Region " GetDataSet Methods "

  ''' <summary>
  ''' Returns a typed data set whose "Report" table holds the row with this ID. An unknown ID gives
  ''' an empty table, not an exception.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsReport

    Try

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report] " & _
       "WHERE [ID] = @ID"

      ' No transaction is set on this command. SqlClient refuses a command without the matching
      ' transaction while its connection has a pending local transaction, so do not call this
      ' inside one.
      Using scCommand As New SqlCommand(strSql, scConnection)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' Create the SQL adapter and fill the DataSet
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReport As New clsDsReport
          ' Rows are loaded into the table named "Report". Fill creates a new table if the data
          ' set has none by that name, so this name must stay in step with the typed data set.
          sdaAdapter.Fill(dsReport, "Report")

          ' Returning inside the Using blocks disposes the adapter and command but not the data
          ' set, which the caller then owns.
          Return dsReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      ' The method name is put in front of the message and the original exception is kept as
      ' InnerException, so callers can still reach the SqlException.
      Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function


  ''' <summary>
  ''' strOrderBy is joined into the SQL text as is, not passed as a parameter, so it is checked
  ''' before it is used.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsReport

    ' The sort check throws inside this Try, so a rejected order reaches the caller wrapped in a
    ' second ApplicationException. "[Description] DESC, [ID]" passes. Quotes, semicolons, hyphens,
    ' parentheses, an empty string or Nothing all fail; Nothing fails because Regex.IsMatch throws
    ' on it.
    Try

      ' Only allow column names, brackets and sort keywords in the sort order
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report] " & _
       "WHERE [ID] = @ID " & _
       "ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSql, scConnection)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' Create the SQL adapter and fill the DataSet
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReport As New clsDsReport
          sdaAdapter.Fill(dsReport, "Report")

          Return dsReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function

#End Region

#Region " GetRecord Methods "

  ' Get a record by its Primary Key

  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsReport

    Try

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report] " & _
       "WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSql, scConnection)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' Create the SQL adapter and fill the DataSet
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReport As New clsDsReport
          sdaAdapter.Fill(dsReport, "Report")

          Return dsReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function

  ' Retrieve Records

  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReport

    ' Every parameter name must be "@" followed by a column of [Report], because the WHERE text is
    ' built from the name itself.
    Try

      ' Create the parameter list and set the where clause
      Dim alParams As New List(Of String)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Add On the Parameters
      For Each spParam As SqlParameter In aspParams

        ' Check the param name for leading @ sign
        If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        ' "@StoreID" becomes "[StoreID] = @StoreID". Trim removes "@" from both ends of the name,
        ' not only the front.
        alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      ' Create the WHERE clause
      If alParams.Count > 0 Then
        ' Two parameters give " WHERE [StoreID] = @StoreID AND [Description] = @Description". With
        ' no parameters there is no WHERE clause, so every row of [Report] is returned.
        strSql &= (" WHERE " & Microsoft.VisualBasic.Join(alParams.ToArray, " AND "))
      End If

      ' The caller's SqlParameter objects are added to this command's collection. A SqlParameter
      ' can belong to only one collection at a time, so pass new parameter objects on each call.
      Using scCommand As New SqlCommand(strSql, scConnection)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddRange(aspParams)

        ' Create the SQL adapter and fill the DataSet
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReportReport As New clsDsReport
          sdaAdapter.Fill(dsReportReport, "Report")

          Return dsReportReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function


  ''' <summary>
  ''' Like GetRecord with parameters, except that string values are matched with LIKE.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReport

    Try

      ' Create the parameter list and set the where clause
      Dim alParams As New List(Of String)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Add On the Parameters
      For Each spParam As SqlParameter In aspParams

        ' Check the param name for leading @ sign
        If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        ' Only a value of type String uses LIKE, and any wildcards must already be in the value:
        ' "%Sales%" matches any description containing "Sales". Nothing, DBNull and non-string
        ' values use "=".
        If TypeOf (spParam.Value) Is String Then
          alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If

      Next

      ' Create the WHERE clause
      If alParams.Count > 0 Then
        strSql &= (" WHERE " & Microsoft.VisualBasic.Join(alParams.ToArray, " AND "))
      End If

      Using scCommand As New SqlCommand(strSql, scConnection)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddRange(aspParams)

        ' Create the SQL adapter and fill the DataSet
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReportReport As New clsDsReport
          sdaAdapter.Fill(dsReportReport, "Report")

          Return dsReportReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function

#End Region

#Region " GetDataRow Methods "

  ' Get the first row

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbReport.clsDrReport

    ' Stays Nothing when no row matches, and that is what the caller receives.
    Dim drReport As clsDbReport.clsDrReport = Nothing

    Try

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Pass the connection's open transaction, or Nothing when there is none. SqlClient rejects a
      ' command whose transaction does not match the connection's pending local transaction.
      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          ' The whole table is read even though only one row is kept.
          Using dtReport As New clsDbReport.clsDtReport

            sdaAdapter.Fill(dtReport)

            ' Check for a row being returned
            If dtReport.Rows.Count > 0 Then
              ' There is no ORDER BY, so which row comes first is up to the server and can change
              ' between calls. Any further rows are dropped.
              drReport = dtReport.Rows(0)
            End If

          End Using

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

    ' The return sits outside the Try so that the Nothing case also reaches the caller.
    Return drReport

  End Function


  ' Get a row by Parameters

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbReport.clsDrReport

    ' Returns the first row matching every parameter, or Nothing. With no parameters, any row of
    ' the table may come back.
    Dim drReport As clsDbReport.clsDrReport = Nothing

    Try

      ' Create the parameter list and set the where clause
      Dim alParams As New List(Of String)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Add On the Parameters
      For Each spParam As SqlParameter In aspParams

        ' Check the param name for leading @ sign
        If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      ' Create the WHERE clause
      If alParams.Count > 0 Then
        strSql &= (" WHERE " & Microsoft.VisualBasic.Join(alParams.ToArray, " AND "))
      End If

      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddRange(aspParams)

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          ' The parameter names follow the same "@column" rule as GetRecord, and the caller's
          ' parameter objects are attached to this command the same way.
          Using dtReport As New clsDbReport.clsDtReport

            sdaAdapter.Fill(dtReport)

            ' Check for a row being returned
            If dtReport.Rows.Count > 0 Then
              drReport = dtReport.Rows(0)
            End If

          End Using

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

    Return drReport

  End Function


  ''' <summary>
  ''' Like GetDataRow with parameters, but string values use LIKE with caller-supplied wildcards.
  ''' When the pattern matches several rows, only one is returned and which one is not defined.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbReport.clsDrReport

    Dim drReport As clsDbReport.clsDrReport = Nothing

    Try

      ' Create the parameter list and set the where clause
      Dim alParams As New List(Of String)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Add On the Parameters
      For Each spParam As SqlParameter In aspParams

        ' Check the param name for leading @ sign
        If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        If TypeOf (spParam.Value) Is String Then
          alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If

      Next

      ' Create the WHERE clause
      If alParams.Count > 0 Then
        strSql &= (" WHERE " & Microsoft.VisualBasic.Join(alParams.ToArray, " AND "))
      End If

      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddRange(aspParams)

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Using dtReport As New clsDbReport.clsDtReport

            sdaAdapter.Fill(dtReport)

            ' Check for a row being returned
            If dtReport.Rows.Count > 0 Then
              drReport = dtReport.Rows(0)
            End If

          End Using

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

    Return drReport

  End Function


  ''' <summary>
  ''' ID is the key, so at most one row is expected. Nothing means the ID is not present.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbReport.clsDrReport

    Dim drReport As clsDbReport.clsDrReport = Nothing

    Try

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report] " & _
       "WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Using dtReport As New clsDbReport.clsDtReport

            sdaAdapter.Fill(dtReport)

            ' Check for a row being returned
            If dtReport.Rows.Count > 0 Then
              drReport = dtReport.Rows(0)
            End If

          End Using

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

    Return drReport

  End Function

#End Region

#Region " GetDataTable Methods "

  ' All Rows

  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbReport.clsDtReport

    ' Returns every row of [Report], in no guaranteed order, as a new typed table owned by the
    ' caller.
    Try

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dtReport As New clsDbReport.clsDtReport

          sdaAdapter.Fill(dtReport)

          Return dtReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function


  ' All Rows with a Sort Order

  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbReport.clsDtReport

    ' The sort text is checked before it is joined into the SQL, because it cannot be passed as a
    ' parameter. An empty or Nothing value is rejected.
    Try

      ' Only allow column names, brackets and sort keywords in the sort order
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report] " & _
       "ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dtReport As New clsDbReport.clsDtReport

          sdaAdapter.Fill(dtReport)

          Return dtReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function

  ' Return Rows by Parameters

  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbReport.clsDtReport

    Try

      ' Create the parameter list and set the where clause
      Dim alParams As New List(Of String)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Add On the Parameters
      For Each spParam As SqlParameter In aspParams

        ' Check the param name for leading @ sign
        If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      ' Create the WHERE clause
      If alParams.Count > 0 Then
        strSql &= (" WHERE " & Microsoft.VisualBasic.Join(alParams.ToArray, " AND "))
      End If

      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddRange(aspParams)

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dtReport As New clsDbReport.clsDtReport

          sdaAdapter.Fill(dtReport)

          Return dtReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function

  ' Return Rows by Parameters and Sort

  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbReport.clsDtReport

    ' Filters by parameters with equality only, then sorts. The WHERE clause is built first and
    ' ORDER BY is appended after it, because SQL requires ORDER BY to come last.
    Try

      ' Create the parameter list and set the where clause
      Dim alParams As New List(Of String)

      ' Create the SQL command
      Dim strSql As String = _
       "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
       "FROM [Report]"

      ' Add On the Parameters
      For Each spParam As SqlParameter In aspParams

        ' Check the param name for leading @ sign
        If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        alParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      ' Create the WHERE clause
      If alParams.Count > 0 Then
        strSql &= (" WHERE " & Microsoft.VisualBasic.Join(alParams.ToArray, " AND "))
      End If

      ' Only allow column names, brackets and sort keywords in the sort order
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

      ' Add the sort order
      strSql &= (" ORDER BY " & strOrderBy)

      ' By here the text reads "SELECT ... FROM [Report] WHERE [StoreID] = @StoreID ORDER BY
      ' [Description]". Without parameters it reads "SELECT ... FROM [Report] ORDER BY
      ' [Description]".
      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

        ' Set the command timeout
        scCommand.CommandTimeout = 15

        ' Set the command parameters
        scCommand.Parameters.AddRange(aspParams)

        ' Create the SQL adapter and fill the DataTable
        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dtReport As New clsDbReport.clsDtReport

          sdaAdapter.Fill(dtReport)

          Return dtReport

        End Using

      End Using

    Catch UnusedException As System.Threading.ThreadAbortException

      ' Ignore abort exceptions

      Throw

    Catch Exception As Exception

      Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & Exception.Message, Exception)

    End Try

  End Function

#End Region

End Class
