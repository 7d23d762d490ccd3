Partial Friend NotInheritable Class clsDbPOP_AdvItemUpdateLayout

#Region " GetDataTable Methods "

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed table (clsDtPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution 
  '''   of a SQL select command. The connection is opened and closed inside 
  '''   this function.
  ''' </summary>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOP_AdvItemUpdateLayout
    ' With no parameters no WHERE clause is added and every row of the table is returned. Passing
    ' Nothing instead of an array fails in the loop below and surfaces as the wrapped
    ' ApplicationException.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDtPOP_AdvItemUpdateLayout).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        ' The text after the '@' becomes the column name, so each parameter must be named after a
        ' column of POP_AdvItemUpdateLayout, for example "@UserID" for [UserID]. A name without
        ' the prefix, or an empty name, is rejected here, before any connection is opened.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim strips every leading and trailing '@', so "@UserID" yields "[UserID] = @UserID".
        ' Two parameters yield "[UserID] = @UserID AND [LayoutField] = @LayoutField", and a row
        ' must satisfy both.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Return a table based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          ' Fifteen seconds, half the SqlCommand default of 30. A query that runs longer raises a
          ' SqlException, which the Catch below wraps.
          sqlCmd.CommandTimeout = 15
          ' The caller's parameter objects become members of this command's collection. A
          ' SqlParameter can belong to only one collection at a time, so each call needs fresh
          ' parameter instances.
          sqlCmd.Parameters.AddRange(aspParams)
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            ' The table is created only after the connection has opened. If Fill fails, the
            ' exception is wrapped and no partly filled table reaches the caller.
            GetDataTable = New clsDtPOP_AdvItemUpdateLayout
            sqlDa.Fill(GetDataTable)
          End Using
        End Using
        ' The Using block disposes the connection even when an exception skips this Close.
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException. The ThreadAbortException clause must
      ' stay above this one, or aborts would be wrapped here.
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function
  
  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed table (clsDtPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution of a SQL select command. 
  '''   The connection is opened and closed inside this 
  '''   function.
  ''' </summary>
  ''' <param name="strOrderBy">A string specifying the order of the sorting (sort columns
  '''   and either ASC / DESC.</param>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOP_AdvItemUpdateLayout
    ' strOrderBy is appended to the SQL exactly as given, so it must be a valid ORDER BY list such
    ' as "[UserID], [LastUpdated] DESC". An empty string leaves "ORDER BY" with nothing after it,
    ' and the command then fails with a wrapped exception.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDtPOP_AdvItemUpdateLayout).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        ' As in GetDataTable, the parameter name without its '@' must match a column, because it
        ' is used as one.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Add the sort command.
      strSql &= " ORDER BY " & strOrderBy

      ' Return a table based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' The WHERE clause and the ORDER BY clause are both complete at this point. ORDER BY must
        ' come after WHERE, which is why it is appended last.
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          ' Each call needs its own SqlParameter instances, because a parameter stays attached to
          ' this command.
          sqlCmd.Parameters.AddRange(aspParams)
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            GetDataTableSort = New clsDtPOP_AdvItemUpdateLayout
            sqlDa.Fill(GetDataTableSort)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed table (clsDtPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution 
  '''   of a SQL select command. The connection is opened and closed inside 
  '''   this function.
  ''' </summary>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOP_AdvItemUpdateLayout
    ' This works like GetDataTable, except that string values are compared with LIKE. No wildcards
    ' are added here, so the caller puts them in the value: "%Grid%" matches any value containing
    ' "Grid", while "Grid" alone matches only that exact text.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDtPOP_AdvItemUpdateLayout).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Only a value whose runtime type is String selects LIKE. Numbers, dates, DBNull and
        ' Nothing fall through to equality, and so does a string held as SqlString.
        If TypeOf spParam.Value Is String Then
          ' "_" and "[" inside a string value are also LIKE pattern characters, so "A_B" also
          ' matches "AxB".
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          ' A DBNull value produces "= NULL", which matches no row under SQL Server's default
          ' ANSI_NULLS setting.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Return a table based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          ' The same parameter objects that chose LIKE or "=" above are bound here, so the clause
          ' and the value always come from the same parameter.
          sqlCmd.Parameters.AddRange(aspParams)
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            GetDataTableLike = New clsDtPOP_AdvItemUpdateLayout
            sqlDa.Fill(GetDataTableLike)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function
  
  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed table (clsDtPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution of a SQL select command. 
  '''   The connection is opened and closed inside this 
  '''   function.
  ''' </summary>
  ''' <param name="strOrderBy">A string specifying the order of the sorting (sort columns
  '''   and either ASC / DESC.</param>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOP_AdvItemUpdateLayout
    ' This combines the pattern rule of GetDataTableLike with the ORDER BY rule of
    ' GetDataTableSort. strOrderBy is appended verbatim and must not be empty.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDtPOP_AdvItemUpdateLayout).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' String values become LIKE patterns and any other value uses equality, as in
        ' GetDataTableLike.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Add the sort command.
      strSql &= " ORDER BY " & strOrderBy

      ' Return a table based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          ' Each call needs fresh SqlParameter instances, because these stay attached to this
          ' command.
          sqlCmd.Parameters.AddRange(aspParams)
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            GetDataTableLikeSort = New clsDtPOP_AdvItemUpdateLayout
            sqlDa.Fill(GetDataTableLikeSort)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function

#End Region  ' GetDataTable Methods

#Region " GetDataSet Methods "

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed dataset (clsDsPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution 
  '''   of a SQL select command. The connection is opened and closed inside 
  '''   this function.
  ''' </summary>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataSet() As clsDsPOP_AdvItemUpdateLayout
    ' Returns every row, with no filter and no sort.
    Try

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDsPOP_AdvItemUpdateLayout.POP_AdvItemUpdateLayoutDataTable).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Return a dataset based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            ' Filling under the name "POP_AdvItemUpdateLayout" puts the rows into the typed
            ' dataset's table of that name. Without the name, Fill would map them to a table
            ' called "Table".
            GetDataSet = New clsDsPOP_AdvItemUpdateLayout
            ' Strongly-typed table name:
            sqlDa.Fill(GetDataSet, "POP_AdvItemUpdateLayout")
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      ' The inner exception carries the SQL Server or connection error, and this message names
      ' only the method and the table.
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed dataset (clsDsPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution of a SQL select command. 
  '''   The connection is opened and closed inside this 
  '''   function.
  ''' </summary>
  ''' <param name="strOrderBy">A string specifying the order of the sorting (sort columns
  '''   and either ASC / DESC.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPOP_AdvItemUpdateLayout
    ' ORDER BY is built into the first string here because this overload never adds a WHERE
    ' clause. strOrderBy follows the same rules as in GetDataTableSort.
    Try
      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDsPOP_AdvItemUpdateLayout.POP_AdvItemUpdateLayoutDataTable).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout] ORDER BY " & strOrderBy

      ' Return a dataset based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            ' As in GetDataSet, the rows land in the typed table only because Fill is given its
            ' name.
            GetDataSetSort = New clsDsPOP_AdvItemUpdateLayout
            ' Strongly-typed table name:
            sqlDa.Fill(GetDataSetSort, "POP_AdvItemUpdateLayout")
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed dataset (clsDsPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution 
  '''   of a SQL select command. The connection is opened and closed inside 
  '''   this function.
  ''' </summary>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    ' A call to GetDataSet() with no arguments binds to the parameterless overload above rather
    ' than to this one. Both return all rows.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDsPOP_AdvItemUpdateLayout.POP_AdvItemUpdateLayoutDataTable).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        ' The name after the '@' doubles as the column name, so it must match a column of
        ' POP_AdvItemUpdateLayout.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Return a dataset based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          ' These parameters supply the values for the "@Name" placeholders in the WHERE clause. A
          ' placeholder without a matching parameter makes SQL Server reject the command.
          sqlCmd.Parameters.AddRange(aspParams)
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            GetDataSet = New clsDsPOP_AdvItemUpdateLayout
            ' Strongly-typed table name:
            sqlDa.Fill(GetDataSet, "POP_AdvItemUpdateLayout")
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function
  
  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed dataset (clsDsPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution of a SQL select command. 
  '''   The connection is opened and closed inside this 
  '''   function.
  ''' </summary>
  ''' <param name="strOrderBy">A string specifying the order of the sorting (sort columns
  '''   and either ASC / DESC.</param>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    ' A call with only strOrderBy binds to the overload above that takes no parameters. This
    ' overload adds WHERE before ORDER BY, so filters and sorting can be combined.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDsPOP_AdvItemUpdateLayout.POP_AdvItemUpdateLayoutDataTable).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        ' A missing '@' is rejected before the SQL is built, so a malformed name never reaches the
        ' server.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Add the sort command.
      strSql &= " ORDER BY " & strOrderBy

      ' Return a dataset based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          ' Each call needs fresh SqlParameter instances, because these stay attached to this
          ' command.
          sqlCmd.Parameters.AddRange(aspParams)
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            GetDataSetSort = New clsDsPOP_AdvItemUpdateLayout
            ' Strongly-typed table name:
            sqlDa.Fill(GetDataSetSort, "POP_AdvItemUpdateLayout")
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed dataset (clsDsPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution 
  '''   of a SQL select command. The connection is opened and closed inside 
  '''   this function.
  ''' </summary>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    ' This is the dataset form of GetDataTableLike. String values are matched as LIKE patterns
    ' that carry their own wildcards, and other values use equality.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDsPOP_AdvItemUpdateLayout.POP_AdvItemUpdateLayoutDataTable).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The test is on the runtime type of Value, not on SqlDbType, so a parameter declared as
        ' NVarChar with a non-string value still uses "=".
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Return a dataset based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddRange(aspParams)
          ' The rows go into the typed table named in the Fill call below, as in GetDataSet.
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            GetDataSetLike = New clsDsPOP_AdvItemUpdateLayout
            ' Strongly-typed table name:
            sqlDa.Fill(GetDataSetLike, "POP_AdvItemUpdateLayout")
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function
  
  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   This method returns a strongly-typed dataset (clsDsPOP_AdvItemUpdateLayout) 
  '''   containing data resulting from the execution of a SQL select command. 
  '''   The connection is opened and closed inside this 
  '''   function.
  ''' </summary>
  ''' <param name="strOrderBy">A string specifying the order of the sorting (sort columns
  '''   and either ASC / DESC.</param>
  ''' <param name="aspParams">A list of zero or more parameters.</param>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    ' This combines the pattern filter of GetDataSetLike with the sort of GetDataSetSort.
    ' strOrderBy is appended verbatim after the WHERE clause and must be a non-empty column list.
    Try

      ' The list of WHERE clause filters which will be built below. Each item in the
      ' list is one condition. For example, if the calling method passes in two
      ' SqlParamters, there will be two conditions in this list which will be joined into
      ' a WHERE clause using the AND logical operator. In this example, if both 
      ' conditions were true, then the row would be returned.
      Dim lstWhere As New List(Of String)

      ' This is the SQL command which will be the source of the data for this strongly-
      ' typed datatable (clsDsPOP_AdvItemUpdateLayout.POP_AdvItemUpdateLayoutDataTable).
      Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

      ' Enumerate the WHERE criteria passed in and build the necessary WHERE filter
      ' (stored in lstWhere, next loop). A typical parameter passed in might look like
      ' this:
      '
      ' New SqlParameter("@Field", ModelField)
      '
      ' This code would produce a new condition similar to this:
      '
      ' [Field] = @Field
      '
      ' The @Field part is important as that code will plug in the values of the passed
      ' in SqlParamters when the database command is executed.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' String values become LIKE patterns and all other values use equality. Both forms are
        ' joined with AND.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' If the length of lstWhere is greater than zero then there must be conditions 
      ' present. Join them into a WHERE clause by using the AND logical operator. strSql
      ' was initialized with a basic SELECT statement, other code in this file will
      ' produce a variant of the command so that the filters fit different needs.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Add the sort command.
      strSql &= " ORDER BY " & strOrderBy

      ' Return a dataset based on the SQL.
      Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
          sqlCmd.CommandTimeout = 15
          ' Each call needs fresh SqlParameter instances, because these stay attached to this
          ' command.
          sqlCmd.Parameters.AddRange(aspParams)
          Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
            GetDataSetLikeSort = New clsDsPOP_AdvItemUpdateLayout
            ' Strongly-typed table name:
            sqlDa.Fill(GetDataSetLikeSort, "POP_AdvItemUpdateLayout")
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Let thread aborts pass through unchanged.
      Throw
    Catch ex As Exception
      ' The ThreadAbortException clause above must stay first, so that aborts are rethrown
      ' unchanged rather than wrapped here.
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
    End Try
  End Function
  
#End Region  ' GetDataSet Methods

End Class
