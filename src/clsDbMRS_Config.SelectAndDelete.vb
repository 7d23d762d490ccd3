Imports System.Data.SqlClient
Imports System.Threading
Imports System.Globalization
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMRS_Config

#Region " Methods "

  ' ********************************************************************************
  ' GetDataSet, default (no params) query to access the data
  ' from table MRS_Config, where we may not be expecting/requiring a row to
  ' exist, in which case it is best to use a dataset
  ' ********************************************************************************
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsMRS_Config
    Try
      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"
      ' Passing Nothing for the transaction is accepted only while the connection has no pending
      ' local transaction. Otherwise the command must be given that transaction.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The command gives up after 15 seconds.
        scCommand.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          ' Results go into the dataset's MRS_Config table. When nothing matches, that table is
          ' empty and the dataset is still returned, never Nothing.
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      ' A thread abort is re-thrown unchanged so it is not reported as a data error.
      Throw
    Catch theException As Exception
      ' The original exception is kept as the inner exception so its details survive the wrapping.
      Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetDataSet

  ' ********************************************************************************
  ' GetDataSetSort, query to access the data from table MRS_Config, where we may not 
  ' be expecting/requiring a row to exist, in which case it is best to use a dataset
  ' ********************************************************************************
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsMRS_Config
    Try
      ' Only word characters, square brackets, whitespace, commas and dots are accepted, because
      ' the sort text goes into the SQL as written. For example, "[Property] DESC, [Value]"
      ' passes, while "Value;" or a quote fails. An empty string fails too, since at least one
      ' character is required.
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
        Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' The ORDER BY text is appended without parameters, so the check above must stay in front of
      ' it.
      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config] ORDER BY " & strOrderBy
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetDataSetSort

  ' ********************************************************************************
  ' GetDataSet, query to access the data from table MRS_Config, where we may not 
  ' be expecting/requiring a row to exist, in which case it is best to use a dataset
  ' ********************************************************************************
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config
    Try
      ' build WHERE clause
      Dim lstWhere As New List(Of String)
      Dim spParam As SqlParameter

      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      For Each spParam In aspParams
        ' The '@' is required because the name is used both as the SQL placeholder and, once
        ' stripped, as the column.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Each parameter name, minus its leading and trailing '@', becomes the column name, and
        ' the same name is the placeholder. For example, "@Property" gives [Property] = @Property.
        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters there is no WHERE clause and every row is returned. Several parameters
      ' are combined with AND.
      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' A SqlParameter can belong to only one command's parameter collection. Each call
        ' therefore needs parameter objects not already added to another command.
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetDataSet

  ' ********************************************************************************
  ' GetDataSetSort, query to access the data from table MRS_Config, where we may not 
  ' be expecting/requiring a row to exist, in which case it is best to use a dataset
  ' ********************************************************************************
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config
    Try
      ' This is the same sort-text check as the overload without filters, and for the same reason
      ' it must run before the text is appended.
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
        Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' build WHERE clause
      Dim lstWhere As New List(Of String)
      Dim spParam As SqlParameter

      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      ' ORDER BY has to follow the WHERE clause, so it is appended only after the filters.
      strSQL &= " ORDER BY " & strOrderBy
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetDataSetSort

  ' ********************************************************************************
  ' GetDataSetLike, query to access the data from table MRS_Config, where we may
  ' not be expecting/requiring a row to exist, in which case it is best to use a
  ' dataset
  ' ********************************************************************************
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config
    Try
      ' build WHERE clause
      Dim lstWhere As New List(Of String)
      Dim spParam As SqlParameter

      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values are compared with LIKE, so the caller supplies any % or _ wildcards. A
        ' string without wildcards matches much like equality. Values of other types are compared
        ' with =.
        If TypeOf (spParam.Value) Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetDataSetLike

  ' ********************************************************************************
  ' GetDataSetLikeSort, query to access the data from table MRS_Config, where we
  ' may not be expecting/requiring a row to exist, in which case it is best to use
  ' a dataset
  ' ********************************************************************************
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config
    Try
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
        Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' build WHERE clause
      Dim lstWhere As New List(Of String)
      Dim spParam As SqlParameter

      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      ' As above, the sort is appended last so it follows any WHERE clause.
      strSQL &= " ORDER BY " & strOrderBy
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetDataSetLikeSort

  ' ********************************************************************************
  ' GetDataSet, (transactable) query to access the data from table MRS_Config, where 
  ' we may not be expecting/requiring a row to exist, in which case it is best to 
  ' use a dataset
  ' ********************************************************************************
  ' @Property, @Value
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strProperty As String) As clsDsMRS_Config
    Try
      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config] WHERE [Property] = @Property"
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' The parameter type is inferred from the String value.
        scCommand.Parameters.AddWithValue("@Property", strProperty)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetDataSet

  ' ********************************************************************************
  ' GetRecord, query to access the data from table MRS_Config, as we are expecting
  ' a row to exist, the record is returned in a dataset with just that row present
  ' so it can be examined
  ' ********************************************************************************
  ' @Property, @Value
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strProperty As String) As clsDsMRS_Config
    ' Despite the name, the number of rows is not checked. A missing property gives an empty
    ' table, and duplicates give several rows.
    Try
      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config] WHERE [Property] = @Property"
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@Property", strProperty)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetRecord: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetRecord

  ' ********************************************************************************
  ' GetRecord, query to access the data from table MRS_Config, as we are expecting
  ' only a single row to exist, the record is returned in a dataset with just that
  ' row present so it can be examined
  ' ********************************************************************************
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config
    Try
      ' build WHERE clause
      Dim lstWhere As New List(Of String)
      Dim spParam As SqlParameter

      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Filters here are always equality, regardless of value type.
        lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetRecord: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetRecord

  ' ********************************************************************************
  ' GetRecordLike, query to access the data from table MRS_Config, as we are expecting
  ' only a single row to exist, the record is returned in a dataset with just that
  ' row present so it can be examined
  ' ********************************************************************************
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config
    Try
      ' build WHERE clause
      Dim lstWhere As New List(Of String)
      Dim spParam As SqlParameter

      Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values use LIKE and other types use =, as in GetDataSetLike, so the caller
        ' controls the wildcards.
        If TypeOf (spParam.Value) Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsMRS_Config
          daAdapter.Fill(dsDataSet, "MRS_Config")
          Return dsDataSet
        End Using ' daAdapter
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.GetRecord: Error retrieving data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' GetRecordLike

  ' ********************************************************************************
  ' Delete, called to delete a record from table MRS_Config
  ' ********************************************************************************
  Friend Shared Sub Delete( _
      ByVal strProperty As String _
    )
    Try
      Dim strSQL As String = "DELETE FROM [MRS_Config] WHERE [Property] = @Property"
      ' This overload opens and closes its own connection from the configured connection string,
      ' so the delete runs outside any caller's transaction.
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddWithValue("@Property", strProperty)

          ' The affected-row count is ignored, so deleting a property that does not exist is not
          ' an error.
          scCommand.ExecuteNonQuery()
        End Using ' scCommand
        scConnection.Close()
      End Using ' scConnection
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.Delete: Error deleting data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Sub ' Delete

  ' ********************************************************************************
  ' Delete, overload called to delete a record from table MRS_Config using the 
  ' given SQLConnection (NOT transactable)
  ' ********************************************************************************
  Friend Shared Sub Delete( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal strProperty As String _
    )
    Try
      Dim strSQL As String = "DELETE FROM [MRS_Config] WHERE [Property] = @Property"
      ' The connection must already be open. If it has a pending local transaction, a command with
      ' no transaction is refused by SqlClient, so use the transactional overload in that case.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@Property", strProperty)

        scCommand.ExecuteNonQuery()
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.Delete: Error deleting data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Sub ' Delete

  ' ********************************************************************************
  ' Delete, (over)load used to delete a record from table MRS_Config using the given 
  ' SqlConnection and a valid SQLTransaction object
  ' ********************************************************************************
  Friend Shared Sub Delete( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal strProperty As String _
    )
    Try
      Dim strSQL As String = "DELETE FROM [MRS_Config] WHERE [Property] = @Property"
      ' The transaction must belong to scConnection. The delete takes effect only when the caller
      ' commits.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@Property", strProperty)

        scCommand.ExecuteNonQuery()
      End Using ' scCommand
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.Delete: Error deleting data from table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Sub ' Delete

  ' ********************************************************************************
  ' LookupDataRowFromTable, called to filter a MRS_Config table (that 
  ' should already have been loaded), using the given parameters, it will return the 
  ' first data row that matches.
  ' ********************************************************************************
  Friend Shared Function LookupDataRowFromTable( _
      ByVal dtTable As clsDtMRS_Config, _
      ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrMRS_Config
    ' build WHERE clause
    Dim lstWhere As New List(Of String)
    Dim spParam As SqlParameter
    Dim adrDataRows() As clsDrMRS_Config
    Try
      ' The column name is the parameter name with its first character dropped, so "@Property"
      ' filters column Property. The parameter only carries a name and value here and is never
      ' sent to SQL Server.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        If TypeOf (spParam.Value) Is String Then
          ' String values are quoted for the filter expression, with embedded quotes doubled. For
          ' example, O'Brien becomes Property = 'O''Brien'.
          lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
        ElseIf TypeOf (spParam.Value) Is Boolean Then
          ' Concatenating a Boolean gives "True" or "False", so the condition reads like Flag =
          ' 'True'.
          lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean) & "'")
        ElseIf TypeOf (spParam.Value) Is Date Then
          ' The date is formatted with the invariant culture, so the filter text does not change
          ' with the user's regional settings.
          lstWhere.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0:MM/dd/yyyy HH:mm:ss.fffffff}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          ' Numbers use the invariant culture so the decimal separator is always a dot. For
          ' example, 1.5 gives Qty = 1.5, never Qty = 1,5.
          lstWhere.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          ' Any other value type cannot be written into the filter, so it is rejected rather than
          ' silently ignored.
          Throw New System.ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      ' DataTable.Select gets the conditions joined with AND. With no parameters the filter is an
      ' empty string, which selects every row, so the first row of the table comes back.
      adrDataRows = dtTable.Select(String.Join(" AND ", lstWhere.ToArray))

      ' No match returns Nothing instead of throwing, so callers must test for Nothing. When
      ' several rows match, only the first row Select returns is used.
      If adrDataRows Is Nothing OrElse adrDataRows.Length = 0 Then
        ' no rows selected
        Return Nothing ' indicates no records retrieved
      Else
        Return adrDataRows(0)
      End If
    Catch theException As ThreadAbortException
      Throw
    Catch theException As Exception
      Throw New System.ApplicationException("clsDbMRS_Config.LookupDataRowFromTable: Error filtering data in table ""MRS_Config"": " & theException.Message, theException)
    End Try
  End Function ' LookupDataRowFromTable

#End Region

End Class ' clsDbMRS_Config
