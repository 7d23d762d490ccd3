' Builds and runs read-only SELECT queries against the Alias table over a connection the caller
' supplies. Each function fills either a new clsDtAlias or a new clsDsAlias, and the data set
' variants fill it under the table name "Alias". The filtered variants turn each SqlParameter's
' name, without its @, into a column condition, join the conditions with AND, and send the values
' as bound parameters. The "Like" variants compare string values with LIKE and all other values
' with =. The "Sort" variants append an ORDER BY text that must first pass CheckedOrderBy.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbAlias

  '----------------------------------------------------------------
  Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtAlias
  '----------------------------------------------------------------

    Try
      ' Holds one condition per parameter; with no parameters passed it stays empty and the query
      ' returns every row of the table.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      ' Example: @ItemID = 5 and @Alias = "abc" produce "[ItemID] = @ItemID AND [Alias] = @Alias",
      ' so each parameter name doubles as the column name and the placeholder.
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          ' Checked before trimming because the untrimmed name is also the placeholder in the SQL
          ' text and must match the name bound on the command.
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        ' Trim("@"c) strips @ from both ends of the name, so "@ItemID" becomes the column
        ' "[ItemID]" while the placeholder keeps its leading @.
        lstWhere.Add( _
          "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
          spParam.ParameterName _
          )
      Next spParam
      ' The WHERE keyword is added only when at least one condition exists, since "WHERE" followed
      ' by nothing is invalid SQL.
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' Using blocks dispose the command and adapter even when Fill throws; the connection stays
      ' owned by the caller and is not closed or disposed here.
      Using scCommand As New SqlCommand(strCommand, scConnection)
        ' 15 seconds per query; a longer-running query fails with a timeout, which the general
        ' handler below wraps.
        scCommand.CommandTimeout = 15
        ' Binds the values to the placeholders built above, so the values themselves never enter
        ' the SQL text.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' Fill opens the connection if it is closed and closes it again afterwards; a connection
          ' that is already open is left open.
          GetDataTable = New clsDtAlias
          sdaAdapter.Fill(GetDataTable)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      ' Rethrown as-is so that an aborting thread is not turned into a data error by the general
      ' handler below.
      Throw
    Catch ex As Exception
      ' Wraps every other failure, including the missing-@ exception thrown above, appending the
      ' original message and keeping the original as InnerException.
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtAlias
  '----------------------------------------------------------------

    Try
      ' Same WHERE building as the unsorted version; the only difference is the ORDER BY appended
      ' after the conditions.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          ' Thrown before CheckedOrderBy runs, so a bad parameter name is reported ahead of a bad
          ' sort order.
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        lstWhere.Add( _
          "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
          spParam.ParameterName _
          )
      Next spParam
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' ORDER BY must follow WHERE. The sort text goes into the SQL as plain text because column
      ' names cannot be bound as parameters, so CheckedOrderBy validates it first and throws
      ' before any command is created.
      strCommand &= " ORDER BY " & CheckedOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        ' Only the filter parameters are bound; the sort text carries no placeholders.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTableSort = New clsDtAlias
          sdaAdapter.Fill(GetDataTableSort)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The CheckedOrderBy exception also lands here and arrives wrapped, with "Invalid sort
      ' order" inside the message.
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataTableLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtAlias
  '----------------------------------------------------------------

    Try
      ' Same structure as GetDataTable, except each condition's operator depends on the type of
      ' its parameter's value.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        ' LIKE is chosen only when Value is a String at call time. Wildcards are not added, so the
        ' caller must include % or _: @Alias = "ab%" matches values starting with "ab", while
        ' @Alias = "ab" matches only the exact text. A value of Nothing or DBNull is not a String
        ' and gets "=".
        If TypeOf spParam.Value Is String Then
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
            spParam.ParameterName _
            )
        Else
          ' Non-string values such as @ItemID = 5 keep an equality test, so numeric and date
          ' columns are never compared with LIKE.
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName _
            )
        End If
      Next spParam
      If lstWhere.Count > 0 Then
        ' String and non-string conditions can be mixed, for example "[Alias] LIKE @Alias AND
        ' [ItemID] = @ItemID".
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTableLike = New clsDtAlias
          sdaAdapter.Fill(GetDataTableLike)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataTableLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtAlias
  '----------------------------------------------------------------

    Try
      ' Combines the LIKE-or-equals filter with a validated sort order; the order of steps matches
      ' GetDataTableSort.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        ' Same type test as GetDataTableLike: only String values get LIKE, and their wildcards
        ' come from the caller.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
            spParam.ParameterName _
            )
        Else
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName _
            )
        End If
      Next spParam
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' Appended after the WHERE clause; an invalid sort text throws here, before the connection
      ' is used.
      strCommand &= " ORDER BY " & CheckedOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTableLikeSort = New clsDtAlias
          sdaAdapter.Fill(GetDataTableLikeSort)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer _
    ) As clsDtAlias
  '----------------------------------------------------------------

    Try
      ' A single fixed filter on the ID column. No row matching intID yields an empty table rather
      ' than an error.
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]" & _
        " WHERE [ID] = @ID"
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer argument, so the name here must match
        ' the @ID placeholder above.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTable = New clsDtAlias
          sdaAdapter.Fill(GetDataTable)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer _
    ) As clsDtAlias
  '----------------------------------------------------------------

    Try
      ' The ORDER BY is validated while the text is being built, so an invalid sort throws before
      ' the command exists. With an ID filter it only affects the order of any rows that share
      ' that ID.
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]" & _
        " WHERE [ID] = @ID" & _
        " ORDER BY " & CheckedOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        ' The only bound parameter; the sort text is part of the SQL itself.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTableSort = New clsDtAlias
          sdaAdapter.Fill(GetDataTableSort)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' No filter at all: every row of the Alias table is loaded into the data set.
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSet = New clsDsAlias
          ' The table name "Alias" makes Fill load the rows into the data set's table of that name
          ' rather than the default "Table".
          sdaAdapter.Fill(GetDataSet, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' Unfiltered query with a validated ORDER BY; a Nothing or malformed sort text throws before
      ' the command is created.
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]" & _
        " ORDER BY " & CheckedOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSetSort = New clsDsAlias
          ' Filled under "Alias" so the rows land in the same table as the other data set
          ' variants.
          sdaAdapter.Fill(GetDataSetSort, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' Data set counterpart of the parameter-filtered GetDataTable, with the same name-to-column
      ' rule and the same empty-means-all-rows behaviour.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        ' Example: @Alias = "abc" adds "[Alias] = @Alias"; this variant never uses LIKE, even for
        ' string values.
        lstWhere.Add( _
          "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
          spParam.ParameterName _
          )
      Next spParam
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSet = New clsDsAlias
          ' Repeated parameter names would produce repeated conditions and duplicate placeholders;
          ' the command text and its bindings come from the same array.
          sdaAdapter.Fill(GetDataSet, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' Builds the filter exactly as GetDataSet does and then appends the checked sort order.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        lstWhere.Add( _
          "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
          spParam.ParameterName _
          )
      Next spParam
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' Placed after the optional WHERE so the clauses come out in the order SQL requires.
      strCommand &= " ORDER BY " & CheckedOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSetSort = New clsDsAlias
          sdaAdapter.Fill(GetDataSetSort, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSetLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' Data set counterpart of GetDataTableLike; the operator for each condition again depends on
      ' the runtime type of the value.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        ' String values get LIKE with the caller's own wildcards; everything else, including
        ' Nothing and DBNull, gets "=".
        If TypeOf spParam.Value Is String Then
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
            spParam.ParameterName _
            )
        Else
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName _
            )
        End If
      Next spParam
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSetLike = New clsDsAlias
          ' Fill adds the rows to the "Alias" table of the new data set.
          sdaAdapter.Fill(GetDataSetLike, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSetLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' Combines the LIKE-or-equals filter, the ORDER BY check and the data set fill, in the same
      ' order as GetDataTableLikeSort.
      Dim lstWhere As New List(Of String)
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]"
      For Each spParam As SqlParameter In aspParams
        ' Ensure the parameter name starts with @.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw _
            New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName _
              )
        End If
        ' Example: @Alias = "%x%" produces "[Alias] LIKE @Alias", which matches any alias
        ' containing "x".
        If TypeOf spParam.Value Is String Then
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
            spParam.ParameterName _
            )
        Else
          lstWhere.Add( _
            "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName _
            )
        End If
      Next spParam
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' Validation runs here, after the parameter loop, so name errors surface first.
      strCommand &= " ORDER BY " & CheckedOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSetLikeSort = New clsDsAlias
          sdaAdapter.Fill(GetDataSetLikeSort, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' Loads at most the rows whose ID equals intID into the "Alias" table; no match leaves that
      ' table empty.
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]" & _
        " WHERE [ID] = @ID"
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        ' The Integer argument gives @ID an int type through AddWithValue.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSet = New clsDsAlias
          sdaAdapter.Fill(GetDataSet, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer _
    ) As clsDsAlias
  '----------------------------------------------------------------

    Try
      ' A fixed ID filter plus the validated sort; CheckedOrderBy runs while this string is built.
      Dim strCommand As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp]" & _
        " FROM [Alias]" & _
        " WHERE [ID] = @ID" & _
        " ORDER BY " & CheckedOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strCommand, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataSetSort = New clsDsAlias
          ' As with the other data set variants, the target table name is "Alias".
          sdaAdapter.Fill(GetDataSetSort, "Alias")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw _
        New ApplicationException( _
          "clsDbAlias.GetDataSet: Error retrieving data" & _
          " from table ""Alias"": " & ex.Message, ex _
          )
    End Try
  End Function

  '----------------------------------------------------------------
  Private Shared Function CheckedOrderBy( _
    ByVal strOrderBy As String _
    ) As String
  '----------------------------------------------------------------

    ' Only column names, optionally bracketed and followed by ASC or DESC,
    ' separated by commas, are accepted as a sort order.
    If strOrderBy Is Nothing OrElse Not Regex.IsMatch( _
      strOrderBy, _
      "^\s*(\[?\w+\]?(\s+(ASC|DESC))?\s*,\s*)*\[?\w+\]?(\s+(ASC|DESC))?\s*$", _
      RegexOptions.IgnoreCase _
      ) Then
      ' Nothing is also rejected here, and the message then shows no sort text. Examples: "[Alias]
      ' DESC, ID" passes; "ID;DROP" fails because ";" is not a word character; "a.ID" fails
      ' because "." is not allowed; an empty or blank string fails because at least one name is
      ' required; "ID ASC DESC" fails because only one direction may follow each name.
      Throw _
        New ApplicationException( _
          "Invalid sort order: " & strOrderBy _
          )
    End If
    ' Returned unchanged, including any surrounding spaces, which the regex allows and SQL
    ' ignores.
    Return strOrderBy
  End Function

End Class
