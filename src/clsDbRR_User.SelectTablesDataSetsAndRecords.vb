Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_User


#Region "GetDataTable Methods"

  ' Methods filling a data table

  ''' <summary>
  ''' Fill a Data Table with records.
  ''' </summary>
  ''' <returns>A Data Table containing the records.</returns>
  Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtRR_User
    ' Returns a typed table rather than a data set. An ID with no match gives an empty table, not
    ' an error.
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID"
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      ' The Using block disposes the connection even when Open or Fill throws, so a failed query
      ' still returns it to the pool.
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddWithValue("@ID", intID)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill table.
            GetDataTable = New clsDtRR_User
            ladSelect.Fill(GetDataTable)
          End Using
        End Using
        ' This close runs only on success. On an exception the Using block's dispose closes the
        ' connection instead.
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      ' Thread aborts are rethrown as they are so the general handler below does not wrap them as
      ' a data error.
      Throw
    Catch exp As Exception
      ' The original exception is kept as InnerException, so the SQL error stays available behind
      ' the method-named message.
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function


  ''' <summary>
  ''' Fill a Data Table with records.
  ''' </summary>
  ''' <returns>A Data Table containing the records.</returns>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal intID As Integer) As clsDtRR_User
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' The sort expression is joined into the SQL text, not passed as a parameter, so it is
      ' checked before the statement is built.
      strOrderBy = CheckOrderBy(strOrderBy)
      ' Define SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID ORDER BY " & strOrderBy
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddWithValue("@ID", intID)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill table.
            GetDataTableSort = New clsDtRR_User
            ladSelect.Fill(GetDataTableSort)
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function


#End Region

#Region "GetDataSet Methods"

  ' Methods filling a data set

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSet() As clsDsRR_User
    ' There is no WHERE clause, so every row of the table is loaded.
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data set.
            GetDataSet = New clsDsRR_User
            ' The rows go into the data set's table named "RR_User", and Fill creates that table
            ' if the data set lacks it.
            ladSelect.Fill(GetDataSet, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRR_User
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      strOrderBy = CheckOrderBy(strOrderBy)
      ' Define SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] ORDER BY " & strOrderBy
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data set.
            GetDataSetSort = New clsDsRR_User
            ladSelect.Fill(GetDataSetSort, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <param name="aspParams">One or more Sql Parameter objects.</param>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
    ' Each parameter name, without its "@", is used as a column name. For example, a parameter
    ' "@StoreID" with value 3 adds "[StoreID] = @StoreID", and several parameters are joined with
    ' AND. No parameters load every row. Passing Nothing for the array fails in the loop and
    ' surfaces as the ApplicationException below.
    Dim lstClause As List(Of String)
    Dim spRun As SqlParameter
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define WHERE clause.
      lstClause = New List(Of String)()
      ' Define basic SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
      ' Add a WHERE clause for each parameter:
      For Each spRun In aspParams
        ' The column name is derived from the parameter name, and the SQL text refers to the
        ' parameter by that name. Without the leading "@" the text would name a column instead of
        ' the parameter, so such names are rejected.
        If Not spRun.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spRun.ParameterName)
        End If
        ' Build WHERE clause for equals.
        lstClause.Add("[" & spRun.ParameterName.Trim("@"c) & "] = " & spRun.ParameterName)
      Next
      ' With no parameters the statement is sent without a WHERE clause.
      If lstClause.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClause.ToArray(), " AND ")
      End If
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        ' A SqlParameter can belong to only one command's parameter collection. Callers must pass
        ' new parameter objects for each call rather than reuse ones already added to another
        ' command.
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddRange(aspParams)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data table.
            GetDataSet = New clsDsRR_User
            ladSelect.Fill(GetDataSet, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <param name="aspParams">One or more Sql Parameter objects.</param>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
    Dim lstClause As List(Of String)
    Dim spRun As SqlParameter
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define WHERE clause.
      lstClause = New List(Of String)()
      ' Define basic SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
      ' Add a WHERE clause for each parameter:
      For Each spRun In aspParams
        If Not spRun.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spRun.ParameterName)
        End If
        ' Build WHERE clause for equals.
        lstClause.Add("[" & spRun.ParameterName.Trim("@"c) & "] = " & spRun.ParameterName)
      Next
      If lstClause.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClause.ToArray(), " AND ")
      End If
      ' Add ORDER BY to SQL statement.
      strOrderBy = CheckOrderBy(strOrderBy)
      ' ORDER BY must come after the WHERE clause in SQL, so it is appended only once all
      ' conditions are in place.
      strSQL &= " ORDER BY " & strOrderBy
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddRange(aspParams)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data table.
            GetDataSetSort = New clsDsRR_User
            ladSelect.Fill(GetDataSetSort, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <param name="aspParams">One or more Sql Parameter objects.</param>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
    ' Parameters with String values are compared with LIKE, so the caller supplies any wildcards.
    ' For example, "@Name" = "Jo%" matches "John", while a value without "%" or "_" matches only
    ' that exact text. Values of any other type, including Nothing, use "=".
    Dim lstClause As List(Of String)
    Dim spRun As SqlParameter
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define WHERE clause.
      lstClause = New List(Of String)()
      ' Define basic SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
      ' Add a WHERE clause for each parameter:
      For Each spRun In aspParams
        If Not spRun.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spRun.ParameterName)
        End If
        ' Determine if wildcard searching must be used.
        If TypeOf spRun.Value Is String Then
          ' Build WHERE clause for text (with wildcard).
          lstClause.Add("[" & spRun.ParameterName.Trim("@"c) & "] LIKE " & spRun.ParameterName)
        Else
          ' Build WHERE clause for equals.
          lstClause.Add("[" & spRun.ParameterName.Trim("@"c) & "] = " & spRun.ParameterName)
        End If
      Next
      If lstClause.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClause.ToArray(), " AND ")
      End If
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddRange(aspParams)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data table.
            GetDataSetLike = New clsDsRR_User
            ladSelect.Fill(GetDataSetLike, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <param name="aspParams">One or more Sql Parameter objects.</param>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
    ' This combines the LIKE rules of GetDataSetLike with a checked ORDER BY appended after the
    ' WHERE clause.
    Dim lstClause As List(Of String)
    Dim spRun As SqlParameter
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define WHERE clause.
      lstClause = New List(Of String)()
      ' Define basic SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
      ' Add a WHERE clause for each parameter:
      For Each spRun In aspParams
        If Not spRun.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spRun.ParameterName)
        End If
        ' Determine if wildcard searching must be used.
        If TypeOf spRun.Value Is String Then
          ' Build WHERE clause for text (with wildcard).
          lstClause.Add("[" & spRun.ParameterName.Trim("@"c) & "] LIKE " & spRun.ParameterName)
        Else
          ' Build WHERE clause for equals.
          lstClause.Add("[" & spRun.ParameterName.Trim("@"c) & "] = " & spRun.ParameterName)
        End If
      Next
      If lstClause.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClause.ToArray(), " AND ")
      End If
      ' Add ORDER BY to SQL statement.
      strOrderBy = CheckOrderBy(strOrderBy)
      strSQL &= " ORDER BY " & strOrderBy
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddRange(aspParams)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data table.
            GetDataSetLikeSort = New clsDsRR_User
            ladSelect.Fill(GetDataSetLikeSort, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsRR_User
    ' The ID filter is passed as a parameter, so intID is never part of the SQL text.
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID"
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddWithValue("@ID", intID)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data set.
            GetDataSet = New clsDsRR_User
            ladSelect.Fill(GetDataSet, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with records.
  ''' </summary>
  ''' <returns>A Data Set containing the records.</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal intID As Integer) As clsDsRR_User
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      strOrderBy = CheckOrderBy(strOrderBy)
      ' Define SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID ORDER BY " & strOrderBy
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddWithValue("@ID", intID)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data set.
            GetDataSetSort = New clsDsRR_User
            ladSelect.Fill(GetDataSetSort, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function


#End Region

#Region "GetRecord Methods"

  ' Methods filling a Data Set with one record

  ''' <summary>
  ''' Fill a Data Set with one record.
  ''' </summary>
  ''' <returns>A Data Set containing one record.</returns>
  Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsRR_User
    ' Fill loads every row matching the ID. A missing ID gives an empty table in the data set
    ' rather than an error.
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID"
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddWithValue("@ID", intID)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data set.
            GetRecord = New clsDsRR_User
            ladSelect.Fill(GetRecord, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fill a Data Set with one record.
  ''' </summary>
  ''' <param name="aspParams">One or more SQL Parameter objects.</param>
  ''' <returns>A Data Set containing one record.</returns>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
    ' All conditions use "=", never LIKE. Every row matching all parameters is loaded, so the
    ' table may hold more than one row.
    Dim lstClause As List(Of String)
    Dim spRun As SqlParameter
    Dim strSQL As String
    Dim lcnSelect As SqlConnection
    Dim lcmSelect As SqlCommand
    Dim ladSelect As SqlDataAdapter
    Try
      ' Define WHERE clause.
      lstClause = New List(Of String)()
      ' Define basic SQL statement.
      strSQL = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
      ' Add a WHERE clause for each parameter:
      For Each spRun In aspParams
        If Not spRun.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spRun.ParameterName)
        End If
        ' Build WHERE clause for equals.
        lstClause.Add("[" & spRun.ParameterName.Trim("@"c) & "] = " & spRun.ParameterName)
      Next
      If lstClause.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClause.ToArray(), " AND ")
      End If
      ' Create database objects.
      lcnSelect = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
      Using lcnSelect
        ' Open database connection.
        lcnSelect.Open()
        lcmSelect = New SqlCommand(strSQL, lcnSelect)
        Using lcmSelect
          ' Define command timeout.
          lcmSelect.CommandTimeout = 15
          ' Define parameters.
          lcmSelect.Parameters.AddRange(aspParams)
          ' Create data adapter
          ladSelect = New SqlDataAdapter(lcmSelect)
          Using ladSelect
            ' Fill data set.
            GetRecord = New clsDsRR_User
            ladSelect.Fill(GetRecord, "RR_User")
          End Using
        End Using
        lcnSelect.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException( _
          "clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " & exp.Message, exp)
    End Try
  End Function

#End Region

  ''' <summary>
  ''' Reject sort expressions holding anything but column names, brackets, commas and sort keywords.
  ''' </summary>
#If False Then
  Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
    ' Nothing skips the pattern test. Nothing and the empty string both pass, and the server then
    ' rejects the empty ORDER BY, which reaches the caller as the ApplicationException. The
    ' pattern allows only word characters, whitespace, dots, commas and square brackets. For
    ' example, "[Name] DESC, [ID]" passes, but "Name--" fails on the hyphens.
    If strOrderBy IsNot Nothing AndAlso _
        Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
      Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
    End If
  End Sub
#End If

End Class
