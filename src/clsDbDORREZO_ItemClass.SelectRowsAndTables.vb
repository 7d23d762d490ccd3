' Reads rows of the DORREZO_ItemClass table and returns them either as a filled
' clsDtDORREZO_ItemClass table or as the first clsDrDORREZO_ItemClass row. Every method selects
' the same fifteen columns and may add a WHERE clause. That clause comes from the names of the
' SqlParameter objects passed in, or from an ID, with = for exact matches and LIKE for string
' values in the Like variants. The Sort variants also add an ORDER BY clause that must first pass
' a regular expression. Each call opens its own connection from Settings.RmsConnectionString,
' fills a new typed table and closes again, so no state is kept between calls. Failures other than
' a thread abort reach the caller as an ApplicationException that carries the original exception
' as its inner exception.
Partial Friend NotInheritable Class clsDbDORREZO_ItemClass
#Region "Methods"

#Region "Get Data Row"

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns a clsDrDORREZO_ItemClass object using the supplied parameters.
  '''   Each parameter matches the column of the same name (without the "@").
  ''' </summary>
  ''' <param name="aspParams">Parameters to filter on</param>
  ''' <returns>clsDrDORREZO_ItemClass</returns>
  ''' <remarks>Returns the first record found, or Nothing if none exists.</remarks>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDrDORREZO_ItemClass

    ' Stays Nothing when no row matches, so callers must test for Nothing before using the result.
    Dim drDORREZO_ItemClass As clsDrDORREZO_ItemClass = Nothing

    Dim lstWhere As List(Of String)
    Dim spParam As SqlClient.SqlParameter
    Dim strSQL As String

    Try

      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass]"

      ' With no parameters the loop adds nothing and no WHERE clause is built, so the first row of
      ' the whole table is returned; with no ORDER BY, which row comes first is up to the server.
      For Each spParam In aspParams
        ' Each name serves as both the SQL placeholder and the source of the column name, so it is
        ' checked before it is used in the WHERE text.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The column name is the parameter name with the "@" trimmed, so "@ItemLookupCode" gives
        ' "[ItemLookupCode] = @ItemLookupCode". A name that is not a column of DORREZO_ItemClass makes
        ' the query fail on the server. A DBNull value never matches under "=" with the default
        ' ANSI_NULLS setting.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' Conditions are joined with AND, so every parameter must match; for example @ItemLookupCode
      ' and @ClassType give " WHERE [ItemLookupCode] = @ItemLookupCode AND [ClassType] =
      ' @ClassType".
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")

      ' A new connection is opened for each call, and the Using blocks dispose the connection,
      ' command and adapter even when Fill throws.
      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          ' A query that runs past 15 seconds raises a SqlException, which the general Catch below
          ' wraps.
          cmd.CommandTimeout = 15
          ' The caller's own SqlParameter objects are added, not copies, and ADO.NET rejects a
          ' parameter that is already held by another command's collection, so each call needs
          ' fresh parameter objects.
          cmd.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            Using dtDORREZO_ItemClass As New clsDtDORREZO_ItemClass
              ' Every matching row is fetched, even though only the first one is kept.
              da.Fill(dtDORREZO_ItemClass)
              If dtDORREZO_ItemClass.Rows.Count > 0 Then
                ' Assigning Rows(0) to the typed row variable depends on the typed table producing
                ' clsDrDORREZO_ItemClass rows; if the conversion fails, the error is wrapped below
                ' like any other.
                drDORREZO_ItemClass = dtDORREZO_ItemClass.Rows(0)
              Else
                ' Record does not exist.
              End If
            End Using
          End Using
        End Using
        ' Closes explicitly before End Using, which would otherwise close the connection when it
        ' is disposed.
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged, so callers see its real type and not the
      ' ApplicationException wrapper.
      Throw
    Catch ex As Exception
      ' Every other failure is wrapped here, including the missing '@' check above, a bad column
      ' name and a timeout, and the original exception is kept as InnerException.
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' Either Nothing or the first matching row; the method never returns a partly filled result,
    ' because every error leaves by the Catch.
    Return drDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns a clsDrDORREZO_ItemClass object using the supplied parameters.
  '''   String parameters are matched with LIKE, all others with =.
  ''' </summary>
  ''' <param name="aspParams">Parameters to filter on</param>
  ''' <returns>clsDrDORREZO_ItemClass</returns>
  ''' <remarks>Returns the first record found, or Nothing if none exists.</remarks>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDrDORREZO_ItemClass

    ' Stays Nothing when no row matches the combined LIKE and = conditions.
    Dim drDORREZO_ItemClass As clsDrDORREZO_ItemClass = Nothing

    Dim lstWhere As List(Of String)
    Dim spParam As SqlClient.SqlParameter
    Dim strSQL As String

    Try

      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The operator depends on the runtime type of Value. A String gets LIKE, so % and _ in the
        ' value work as wildcards; for example @Description = "Shirt%" matches descriptions that
        ' start with Shirt.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          ' Numbers, booleans, DBNull and an unset Nothing value are not String, so they fall
          ' through to an exact = comparison.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' Conditions are joined with AND, so a LIKE on one column and an = on another must both hold
      ' for a row to match.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          cmd.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            Using dtDORREZO_ItemClass As New clsDtDORREZO_ItemClass
              da.Fill(dtDORREZO_ItemClass)
              If dtDORREZO_ItemClass.Rows.Count > 0 Then
                drDORREZO_ItemClass = dtDORREZO_ItemClass.Rows(0)
              Else
                ' Record does not exist.
              End If
            End Using
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' Either Nothing or the first row that matches every condition; without an ORDER BY, the
    ' server decides which row that is.
    Return drDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns a clsDrDORREZO_ItemClass object using the supplied 
  '''   Unique Name Value (ID) 
  ''' </summary>
  ''' <param name="intID">Value for the clsDrDORREZO_ItemClass</param>
  ''' <returns>clsDrDORREZO_ItemClass</returns>
  ''' <remarks>Returns Nothing if the record does not exist.</remarks>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataRow(ByVal intID As Integer) _
    As clsDrDORREZO_ItemClass

    ' Stays Nothing when no row has the given ID.
    Dim drDORREZO_ItemClass As clsDrDORREZO_ItemClass = Nothing

    Dim strSQL As String

    Try

      ' Only the ID value changes between calls, and it is passed as @ID, so the SQL text here is
      ' fixed.
      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass] " & _
               "WHERE [ID] = @ID"

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as int.
          cmd.Parameters.AddWithValue("@ID", intID)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            Using dtDORREZO_ItemClass As New clsDtDORREZO_ItemClass
              da.Fill(dtDORREZO_ItemClass)
              ' Rows(0) is taken whatever the number of rows returned for this ID.
              If dtDORREZO_ItemClass.Rows.Count > 0 Then
                drDORREZO_ItemClass = dtDORREZO_ItemClass.Rows(0)
              Else
                ' Record does not exist.
              End If
            End Using
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    Return drDORREZO_ItemClass

  End Function

#End Region

#Region "Get Data Table"

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns all records of the table.
  ''' </summary>
  ''' <returns>clsDtDORREZO_ItemClass</returns>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataTable() As clsDtDORREZO_ItemClass

    ' Set only inside the Try; any failure leaves through the Catch, so Return never sees it
    ' unset.
    Dim dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

    Dim strSQL As String

    Try

      ' No WHERE and no ORDER BY, so every row is read in whatever order the server returns them.
      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass]"

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          Using da As New SqlClient.SqlDataAdapter(cmd)
            ' Created outside any Using block because the caller receives the table and owns it
            ' after the method returns.
            dtDORREZO_ItemClass = New clsDtDORREZO_ItemClass
            da.Fill(dtDORREZO_ItemClass)
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' An empty table, not Nothing, is returned when DORREZO_ItemClass has no rows.
    Return dtDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns all records of the table in the given order.
  ''' </summary>
  ''' <param name="strOrderBy">ORDER BY clause (without the keywords)</param>
  ''' <returns>clsDtDORREZO_ItemClass</returns>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtDORREZO_ItemClass

    Dim dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

    Dim strSQL As String

    Try

      ' strOrderBy is joined into the SQL text directly, not passed as a parameter, so it is
      ' checked first. The pattern accepts a comma-separated list of word-character column names,
      ' optionally in brackets, each with an optional ASC or DESC in any letter case. For example
      ' "[Description] DESC, ID" passes, while "ID; x" and an empty string fail. A Nothing
      ' argument makes IsMatch throw, and that error is wrapped below.
      If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
          "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
          System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
        ' Thrown inside the Try, so the caller receives it wrapped in a second
        ' ApplicationException.
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass] " & _
               "ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          Using da As New SqlClient.SqlDataAdapter(cmd)
            ' The caller owns the returned table; an empty table comes back when DORREZO_ItemClass
            ' has no rows.
            dtDORREZO_ItemClass = New clsDtDORREZO_ItemClass
            da.Fill(dtDORREZO_ItemClass)
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' Rows come back in the validated order, and any ties keep whatever order the server gives.
    Return dtDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns the records matching the supplied parameters.
  '''   Each parameter matches the column of the same name (without the "@").
  ''' </summary>
  ''' <param name="aspParams">Parameters to filter on</param>
  ''' <returns>clsDtDORREZO_ItemClass</returns>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDtDORREZO_ItemClass

    ' Set only inside the Try, so every path that reaches Return has a filled table.
    Dim dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

    Dim lstWhere As List(Of String)
    Dim spParam As SqlClient.SqlParameter
    Dim strSQL As String

    Try

      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass]"

      ' Each parameter name is checked and becomes an exact = condition on the column of the same
      ' name; a DBNull value matches no rows, as with the single-row overload.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters this returns the whole table, as the parameterless overload does.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          ' The parameter objects themselves are attached, so the same objects cannot be passed to
          ' another of these methods in a later call.
          cmd.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            dtDORREZO_ItemClass = New clsDtDORREZO_ItemClass
            ' Every matching row is kept, not only the first; no match gives an empty table, not
            ' Nothing.
            da.Fill(dtDORREZO_ItemClass)
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' The caller owns the returned table, which holds zero or more rows.
    Return dtDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns the records matching the supplied parameters in the given order.
  ''' </summary>
  ''' <param name="strOrderBy">ORDER BY clause (without the keywords)</param>
  ''' <param name="aspParams">Parameters to filter on</param>
  ''' <returns>clsDtDORREZO_ItemClass</returns>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDORREZO_ItemClass

    ' Set only inside the Try, so Return always sees a filled table.
    Dim dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

    Dim lstWhere As List(Of String)
    Dim spParam As SqlClient.SqlParameter
    Dim strSQL As String

    Try

      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass]"

      ' Parameter names are checked here, before the ORDER BY text, so a bad parameter name is
      ' reported even when the sort text is also bad.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' The WHERE clause is added before ORDER BY, which keeps the two clauses in the order SQL
      ' requires.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")

      ' Uses the same pattern as the single-argument Sort overload; the check must come before
      ' strOrderBy is appended, because the text goes into the SQL unchanged.
      If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
          "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
          System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      ' For example, "ClassType, [Description] DESC" with @ClassType gives "... WHERE [ClassType]
      ' = @ClassType ORDER BY ClassType, [Description] DESC".
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          ' Only the filter values travel as parameters; the ORDER BY column names cannot be
          ' parameterized and are checked above.
          cmd.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            dtDORREZO_ItemClass = New clsDtDORREZO_ItemClass
            ' Fills a new typed table with every matching row in the requested order.
            da.Fill(dtDORREZO_ItemClass)
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' The caller owns the returned table, which is empty when nothing matches.
    Return dtDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns the records matching the supplied parameters.
  '''   String parameters are matched with LIKE, all others with =.
  ''' </summary>
  ''' <param name="aspParams">Parameters to filter on</param>
  ''' <returns>clsDtDORREZO_ItemClass</returns>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
    As clsDtDORREZO_ItemClass

    ' Set only inside the Try, so Return always sees a filled table.
    Dim dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

    Dim lstWhere As List(Of String)
    Dim spParam As SqlClient.SqlParameter
    Dim strSQL As String

    Try

      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The same type switch as GetDataRowLike: string values get LIKE with % and _ wildcards,
        ' and all other values, DBNull included, get =.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' With no parameters there is no WHERE clause and every row is returned.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          cmd.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            dtDORREZO_ItemClass = New clsDtDORREZO_ItemClass
            ' Every row that matches all the LIKE and = conditions together is kept.
            da.Fill(dtDORREZO_ItemClass)
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' An empty table, not Nothing, comes back when no row matches.
    Return dtDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns the records matching the supplied parameters in the given order.
  '''   String parameters are matched with LIKE, all others with =.
  ''' </summary>
  ''' <param name="strOrderBy">ORDER BY clause (without the keywords)</param>
  ''' <param name="aspParams">Parameters to filter on</param>
  ''' <returns>clsDtDORREZO_ItemClass</returns>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDORREZO_ItemClass

    ' Set only inside the Try, so Return always sees a filled table.
    Dim dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

    Dim lstWhere As List(Of String)
    Dim spParam As SqlClient.SqlParameter
    Dim strSQL As String

    Try

      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass]"

      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values are matched as LIKE patterns, so a value with no wildcards matches only
        ' that exact text, subject to the column's collation.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")

      ' The ORDER BY text is checked after the WHERE clause is built and before it is appended, as
      ' in GetDataTableSort.
      If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
          "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
          System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      ' For example, @Description = "A%" with "ID DESC" gives "... WHERE [Description] LIKE
      ' @Description ORDER BY ID DESC".
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          ' The same rule holds here: each parameter object can belong to only one command's
          ' collection.
          cmd.Parameters.AddRange(aspParams)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            dtDORREZO_ItemClass = New clsDtDORREZO_ItemClass
            da.Fill(dtDORREZO_ItemClass)
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' Holds the matching rows in the validated order, or no rows at all.
    Return dtDORREZO_ItemClass

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Returns the records with the supplied ID.
  ''' </summary>
  ''' <param name="intID">Value of the ID column</param>
  ''' <returns>clsDtDORREZO_ItemClass</returns>
  ''' --------------------------------------------------------------------------------
  Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtDORREZO_ItemClass

    ' Set only inside the Try, so Return always sees a filled table.
    Dim dtDORREZO_ItemClass As clsDtDORREZO_ItemClass

    Dim strSQL As String

    Try

      strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
               "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
               "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
               "[Attribute2], [Attribute3] " & _
               "FROM [DORREZO_ItemClass] " & _
               "WHERE [ID] = @ID"

      Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using cmd As New SqlClient.SqlCommand(strSQL, cn)
          cmd.CommandTimeout = 15
          ' AddWithValue sends the Integer as an int parameter, so the ID never becomes part of
          ' the SQL text.
          cmd.Parameters.AddWithValue("@ID", intID)
          Using da As New SqlClient.SqlDataAdapter(cmd)
            dtDORREZO_ItemClass = New clsDtDORREZO_ItemClass
            ' Returns a table and not a single row: no match gives an empty table, where
            ' GetDataRow(intID) gives Nothing.
            da.Fill(dtDORREZO_ItemClass)
          End Using
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
        """DORREZO_ItemClass"": " & ex.Message, ex)
    Finally
      ' Nothing to do.
    End Try

    ' The caller owns the returned table and checks Rows.Count to see whether the ID exists.
    Return dtDORREZO_ItemClass

  End Function

#End Region

#End Region

End Class
