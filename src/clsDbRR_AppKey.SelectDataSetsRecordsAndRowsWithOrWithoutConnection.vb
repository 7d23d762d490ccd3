' Reads rows of the RR_AppKey table through SqlClient into the typed dataset clsDsRR_AppKey, or
' into a single clsDrRR_AppKey row. Every query selects the same ten columns, and the variants
' differ only in their filter. That filter is either none, a single ID, or a WHERE clause built
' from caller-supplied SqlParameter objects whose names double as column names; the "Like"
' variants use LIKE for string values. The "Sort" variants append an ORDER BY built from a caller
' string that passes through ValidateOrderByClause. Except GetDataRow, which uses the caller's
' connection, each method opens and disposes its own connection from Settings.RmsConnectionString,
' so calls share no state. Failures other than thread aborts are rewrapped in an
' ApplicationException that names the table and keeps the original as the inner exception.
Partial Friend NotInheritable Class clsDbRR_AppKey

#Region " Retrieval Methods "

  ''' <summary>
  ''' Returns every row of the table, with no filter and no guaranteed order.
  ''' </summary>
  Friend Shared Function GetDataSet() As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          ' CommandTimeout is in seconds; a query running longer than 15 raises a SqlException,
          ' which the outer Catch wraps.
          scCommand.CommandTimeout = 15
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            ' Fill loads the result into the typed dataset's table named "RR_AppKey"; when no rows
            ' match, that table stays empty and the dataset is still returned.
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      ' The wrapper copies the original message into its own text, so the caller sees the database
      ' error, and keeps the original as InnerException.
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Same query as GetDataSet() with an ORDER BY added.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      ' strOrderBy is concatenated into the SQL text rather than bound as a parameter, which is
      ' why it goes through ValidateOrderByClause first; for example "Code ASC, Version DESC" ends
      ' the query with "ORDER BY Code ASC, Version DESC".
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] " & _
          "ORDER BY " & ValidateOrderByClause(strOrderBy)
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Builds an equality filter from the parameters: each parameter name without its '@' is used as
  ''' the column name, and all predicates are joined with AND.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim alsPredicates As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      ' Example: @Code = "X1" and @Version = 2 produce "WHERE [Code] = @Code AND [Version] =
      ' @Version".
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          ' This throw happens inside the Try, so the caller receives it wrapped in the
          ' ApplicationException from the Catch below, not as it is thrown here.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim strips '@' from both ends, so "@Code" becomes "Code". The bracketed name must be an
        ' existing column, or the query fails when it runs.
        alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next
      ' WHERE is added only when there is at least one predicate, so an empty ParamArray returns
      ' the whole table.
      If alsPredicates.Count > 0 Then strSql += " WHERE " & Join(alsPredicates.ToArray, " AND ")
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' The same parameter objects that named the columns now supply the values, so each
          ' placeholder in the SQL has a bound value of the same name.
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Combines the parameter filter with a sort; the ORDER BY is appended after the WHERE, as SQL
  ''' requires.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim alsPredicates As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next
      If alsPredicates.Count > 0 Then strSql += " WHERE " & Join(alsPredicates.ToArray, " AND ")
      ' With no parameters this yields "FROM [RR_AppKey] ORDER BY ..." directly.
      strSql += " ORDER BY " & ValidateOrderByClause(strOrderBy)
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Same as GetDataSet(ParamArray), except that string-valued parameters are compared with LIKE,
  ''' so their values may contain SQL wildcards.
  ''' </summary>
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim alsPredicates As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The operator is chosen by the runtime type of Value: @Name = "Ke%" gives "[Name] LIKE
        ' @Name", which matches names starting with "Ke", while @ID = 5 (an Int32) gives "[ID] =
        ' @ID". A Value of Nothing or DBNull is not a String and takes the equality branch.
        If TypeOf spParam.Value Is String Then
          alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next
      If alsPredicates.Count > 0 Then strSql += " WHERE " & Join(alsPredicates.ToArray, " AND ")
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' LIKE-style filter plus ORDER BY; the sort clause is appended after the WHERE clause is
  ''' complete.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim alsPredicates As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next
      If alsPredicates.Count > 0 Then strSql += " WHERE " & Join(alsPredicates.ToArray, " AND ")
      ' ORDER BY is added whether or not any predicates were built.
      strSql += " ORDER BY " & ValidateOrderByClause(strOrderBy)
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Fetches the rows whose ID equals intID; when nothing matches, the dataset comes back with an
  ''' empty table rather than Nothing.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as int.
          scCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' ID filter followed directly by the validated sort clause, built in one string.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID ORDER BY " & ValidateOrderByClause(strOrderBy)
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function


  ''' <summary>
  ''' Runs the same query as GetDataSet(intID) and returns the whole dataset, not a single row; only
  ''' the method name in the error text differs.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetRecord: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Same equality-filter construction as GetDataSet(ParamArray); nothing limits the result to one
  ''' row, so every matching row is returned.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim alsPredicates As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
      Next
      If alsPredicates.Count > 0 Then strSql += " WHERE " & Join(alsPredicates.ToArray, " AND ")
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetRecord: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' LIKE variant of GetRecord: string values are matched with LIKE, all other values with
  ''' equality.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppKey
    Dim dsDataSet As clsDsRR_AppKey = Nothing
    Try
      Dim alsPredicates As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          alsPredicates.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next
      If alsPredicates.Count > 0 Then strSql += " WHERE " & Join(alsPredicates.ToArray, " AND ")
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            dsDataSet = New clsDsRR_AppKey
            sdaAdapter.Fill(dsDataSet, "RR_AppKey")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetRecord: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return dsDataSet
  End Function


  ''' <summary>
  ''' Unlike the other methods, this one runs on the caller's connection and neither opens nor
  ''' disposes it. The adapter's Fill opens a closed connection and closes it again, while an
  ''' already open connection is left open.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrRR_AppKey
    Dim drRow As clsDrRR_AppKey = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"
      Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          ' The typed table is filled directly, without a dataset. The query has no WHERE or ORDER
          ' BY, so the row returned is whichever row the server sends first.
          Using dtTable As New clsDtRR_AppKey
            sdaAdapter.Fill(dtTable)
            ' When the table is empty, drRow stays Nothing, so callers must check for Nothing
            ' before using the result.
            If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDrRR_AppKey)
          End Using
        End Using
      End Using
    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & exError.Message, exError)
    End Try
    Return drRow
  End Function

#If False Then
  ''' <summary>
  ''' Accepts only a comma-separated list of names made of word characters, dots and square
  ''' brackets, each optionally followed by ASC or DESC in any letter case, with surrounding
  ''' whitespace allowed. For example "[Code] desc, Version" passes and is returned unchanged, while
  ''' "Len(Code)" or Nothing raises an ApplicationException.
  ''' </summary>
  Private Shared Function ValidateOrderByClause(ByVal strOrderBy As String) As String
    If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
        "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", _
        System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
      Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
    End If
    Return strOrderBy
  End Function
#End If

#End Region

End Class
