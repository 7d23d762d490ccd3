Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingWebPair

#Region "Functions Using DataAdapter And DataTable"

#Region "Sorting"

  ''' <summary>
  ''' Returns a sortable, filterable DataTable containing a list of records matching the WHERE clause from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="strOrderBy">Sort expression to append to the query after the ORDER BY clause.</param>
  ''' <param name="intID">ID</param>
  ''' <returns>clsDbShippingWebPair.clsDtShippingWebPair</returns>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtShippingWebPair

    Try

      ' strOrderBy is appended verbatim after ORDER BY and must name columns of ShippingWebPair.
      ' An empty value leaves "ORDER BY" with nothing after it, and the query fails.
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          ' Sends @ID as an int, inferred from the Integer argument.
          sqlComm.Parameters.AddWithValue("@ID", intID)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim dt As New clsDtShippingWebPair
            ' A DataTable is filled directly, so no source table name is needed here.
            sqlAdapter.Fill(dt)
            ' Returning inside the Using blocks still disposes the command and connection. The
            ' filled table holds its own copy of the rows and needs no open connection.
            Return dt
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' Rethrown as is, so a thread abort reaches callers under its own type instead of being
      ' wrapped as a data error by the handler below.
      Throw
    Catch ex As Exception
      ' Any other failure, including a timeout or a bad sort expression, is wrapped with the
      ' original kept as InnerException, so the SqlException detail stays reachable.
      Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function
#End Region

#Region "DataSet"

  ''' <summary>
  ''' Returns a dataset containing a list of records from the ShippingWebPair table.
  ''' </summary>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSet() As clsDsShippingWebPair

    Try

      ' With no ORDER BY, SQL Server may return rows in any order. Use GetDataSetSort when order
      ' matters.
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          ' The timeout is in seconds. A query running longer raises a SqlException, which is
          ' wrapped below.
          sqlComm.CommandTimeout = 15
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            ' The name routes rows into the dataset's table called ShippingWebPair. With another
            ' name, Fill would put the rows in a separately named table.
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function

#Region "Sorting"

  ''' <summary>
  ''' Returns a sortable dataset containing a list of records from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="strOrderBy">Sort expression to append to the query after the ORDER BY clause.</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsShippingWebPair

    Try

      ' strOrderBy is appended verbatim and must be a non-empty list of ShippingWebPair columns,
      ' optionally with ASC or DESC.
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] ORDER BY " & strOrderBy

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function
#End Region

#Region "Filtering"

  ''' <summary>
  ''' Returns a filterable dataset containing a list of records matching the WHERE clause from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="aspParams">Array of SqlParameter objects (e.g., just use the statement "New SqlParameter(paramName, paramValue)" or "SqlParameters(paramName, paramValue)").</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingWebPair

    Try

      Dim arrSql As New List(Of String)
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

      ' An empty ParamArray arrives as a zero-length array, so the loop does nothing and the query
      ' is unfiltered.
      For Each param As SqlParameter In aspParams
        ' The parameter name doubles as the column name once the '@' is trimmed. For example,
        ' "@CarrierID" gives "[CarrierID] = @CarrierID". A name that is not a column of
        ' ShippingWebPair fails at execution and is wrapped below.
        If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
      Next
      ' With no parameters the WHERE is left off and every row comes back. Several parameters are
      ' joined with AND, so a row must match all of them.
      If arrSql.Count > 0 Then strSql &= " WHERE " & Join(arrSql.ToArray, " AND ")

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          ' Each call needs its own SqlParameter objects. ADO.NET refuses a parameter that another
          ' command's collection still holds, so reusing one across two calls raises an error that
          ' is wrapped below.
          sqlComm.Parameters.AddRange(aspParams)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function

#Region "Sorting"

  ''' <summary>
  ''' Returns a filterable, sortable dataset containing a list of records matching the WHERE clause from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="strOrderBy">Sort expression to append to the query after the ORDER BY clause.</param>
  ''' <param name="aspParams">Array of SqlParameter objects (e.g., just use the statement "New SqlParameter(paramName, paramValue)" or "SqlParameters(paramName, paramValue)").</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingWebPair

    Try

      Dim arrSql As New List(Of String)
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

      ' The rules match GetDataSet: a leading '@' is required, the trimmed name is the column, and
      ' conditions are joined with AND.
      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
      Next
      If arrSql.Count > 0 Then strSql &= " WHERE " & Join(arrSql.ToArray, " AND ")
      ' ORDER BY must follow the WHERE, so it is appended only after the filter. strOrderBy goes
      ' in verbatim and must be non-empty, such as "[Variable], [CarrierID] DESC", or the
      ' statement fails to parse.
      strSql &= " ORDER BY " & strOrderBy

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddRange(aspParams)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function
#End Region


#End Region

#Region "Similar"

  ''' <summary>
  ''' Returns a filterable, pattern-matching dataset containing a list of records matching the WHERE clause from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="aspParams">Array of SqlParameter objects (e.g., just use the statement "New SqlParameter(paramName, paramValue)" or "SqlParameters(paramName, paramValue)"). Note String parameters are wrapped in a LIKE operator for pattern matching.</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingWebPair

    Try

      Dim arrSql As New List(Of String)
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        ' Only String values get LIKE, and the caller supplies any % or _ wildcards; without them
        ' the match is in effect exact. DBNull and numbers fall to "=", and under the default
        ' ANSI_NULLS setting "= NULL" matches no row.
        If TypeOf param.Value Is String Then
          arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
        Else
          arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
        End If
      Next
      If arrSql.Count > 0 Then strSql &= " WHERE " & Join(arrSql.ToArray, " AND ")

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddRange(aspParams)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function

#Region "Sorting"

  ''' <summary>
  ''' Returns a filterable, pattern-matching, sortable dataset containing a list of records matching the WHERE clause from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="strOrderBy">Sort expression to append to the query after the ORDER BY clause.</param>
  ''' <param name="aspParams">Array of SqlParameter objects (e.g., just use the statement "New SqlParameter(paramName, paramValue)" or "SqlParameters(paramName, paramValue)"). Note String parameters are wrapped in a LIKE operator for pattern matching.</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingWebPair

    Try

      Dim arrSql As New List(Of String)
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        ' Only String values get LIKE, as in GetDataSetLike; wildcards come from the caller, and
        ' DBNull never matches through "=".
        If TypeOf param.Value Is String Then
          arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
        Else
          arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
        End If
      Next
      If arrSql.Count > 0 Then strSql &= " WHERE " & Join(arrSql.ToArray, " AND ")
      ' Appended after the WHERE so the clauses stay in valid order; an empty strOrderBy makes the
      ' statement fail.
      strSql &= " ORDER BY " & strOrderBy

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddRange(aspParams)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function
#End Region

#End Region

#Region "One Record"

  ''' <summary>
  ''' Returns a dataset containing a list of records from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="intID">ID</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsShippingWebPair

    Try

      ' An unmatched ID yields an empty table rather than an error, so check the row count before
      ' reading a row.
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID"

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddWithValue("@ID", intID)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function

#Region "Sorting"

  ''' <summary>
  ''' Returns a sortable dataset containing a list of records from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="strOrderBy">Sort expression to append to the query after the ORDER BY clause.</param>
  ''' <param name="intID">ID</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsShippingWebPair

    Try

      ' The ID filter comes first and the verbatim sort follows. At most the rows sharing this ID
      ' are sorted.
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddWithValue("@ID", intID)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function
#End Region

  ''' <summary>
  ''' Returns a dataset containing a list of records from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="intID">ID</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsShippingWebPair

    Try

      ' The query is the same as GetDataSet(intID). No match returns an empty table, not an
      ' exception.
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID"

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddWithValue("@ID", intID)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetRecord: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a filterable dataset containing a list of records matching the WHERE clause from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="aspParams">Array of SqlParameter objects (e.g., just use the statement "New SqlParameter(paramName, paramValue)" or "SqlParameters(paramName, paramValue)").</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingWebPair

    Try

      Dim arrSql As New List(Of String)
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

      ' Same rule as GetDataSet: each name needs a leading '@' and must equal a column name once
      ' trimmed.
      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
      Next
      ' Conditions are joined with AND. With no parameters, all rows come back, even though the
      ' method is named for one record.
      If arrSql.Count > 0 Then strSql = strSql & " WHERE " & Join(arrSql.ToArray, " AND ")

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddRange(aspParams)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetRecord: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a filterable, pattern-matching dataset containing a list of records matching the WHERE clause from the ShippingWebPair table.
  ''' </summary>
  ''' <param name="aspParams">Array of SqlParameter objects (e.g., just use the statement "New SqlParameter(paramName, paramValue)" or "SqlParameters(paramName, paramValue)"). Note String parameters are wrapped in a LIKE operator for pattern matching.</param>
  ''' <returns>clsDbShippingWebPair.clsDsShippingWebPair</returns>
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingWebPair

    Try

      Dim arrSql As New List(Of String)
      Dim strSql As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

      For Each param As SqlParameter In aspParams
        If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
        ' String values use LIKE with caller-supplied wildcards, so several rows can match despite
        ' the method name.
        If TypeOf param.Value Is String Then
          arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
        Else
          arrSql.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
        End If
      Next
      ' With no parameters the WHERE is omitted and the whole table is returned.
      If arrSql.Count > 0 Then strSql &= " WHERE " & Join(arrSql.ToArray, " AND ")

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlComm As New SqlCommand(strSql, sqlConn)
          sqlComm.CommandTimeout = 15
          sqlComm.Parameters.AddRange(aspParams)
          Using sqlAdapter As New SqlDataAdapter(sqlComm)
            Dim ds As New clsDsShippingWebPair
            sqlAdapter.Fill(ds, "ShippingWebPair")
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbShippingWebPair.GetRecord: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
    End Try

  End Function

#End Region

#End Region

#End Region


End Class
